Imports CommonDBLayer

''' <summary>
''' Edits the RefCombo rows of one column (TableNumber, Col_ID): which columns of a referenced table
''' fill its drop-down, in what order, and with what width and flags. The table is only written when
''' the user confirms with OK.
''' </summary>
Public Class frmCombo

    Public objRefCommonDB As clsCommonDBLayer
    Public TableNumber As Long
    Public Col_ID As Long
    ''' <summary>
    ''' Working copy of this column's RefCombo rows, with CSize in pixels while the dialog is open.
    ''' </summary>
    Private arsCombo As Arrayset = Nothing
    Private strActivity As String

    ''' <summary>
    ''' Fills both boxes for the selected table: columns that have a row in arsCombo go right, the
    ''' rest go left. varActCols is indexed (row, field), with fields Col_ID, CName and Reference.
    ''' </summary>
    Private Sub LoadColumns()

        Dim varActCols As Object = Nothing
        Dim i As Integer
        Dim j As Integer
        Dim detStr As String
        Dim strSQL As String
        Dim lngRefID As Long

        ' Use the currently selected table reference number
        lngRefID = NC(cboRefParent.ItemData(cboRefParent.ListIndex))

        ' Load the actual fields of the combo boxes parent table
        strSQL = "SELECT Col_ID, CName, Reference FROM RefColumn WHERE Tab_LinkID = " & lngRefID & " AND CTYPE IN ('C','D','N','S','A','B','M') ORDER BY CName"

        ' Attempt to open the script of columns
        If Not objRefCommonDB.OpenSQL(strSQL, varActCols) Then Exit Sub

        If Not IsNothing(varActCols) Then

            With ctlMultiSelect1

                ' Clean out the left and right boxes
                .ClearAll()

                ' Grab the upper bound
                i = UBound(varActCols)

                ' First see if there are any from the start...
                If Not arsCombo.IsEmptySet Then

                    ' Get to the beginning of the recordset
                    arsCombo.MoveFirst()

                    ' Loop through all the rows and see if there
                    ' are any existing combo boxes responsible for it
                    While Not arsCombo.EOF()

                        ' Try to find it in the parent table
                        For j = 0 To i
                            ' The right box is filled in arsCombo order, which is the saved
                            ' Combo_Ref order. The previously saved column order is kept rather
                            ' than the alphabetical CName order of varActCols.
                            If arsCombo.DefField("Col_ID").Value = Col_ID And arsCombo.DefField("COMBO_TAB_LINKID").Value = lngRefID And arsCombo.DefField("Combo_Col_ID").Value = varActCols(j, 0) Then Exit For
                        Next j

                        ' The column was found in the parent table move to the next
                        If j <= i Then

                            ' Format the detail item settings
                            detStr = UCase(varActCols(j, 1)) & IIf(varActCols(j, 2) = "Y", "*", "")

                            ' Add the item to the right box
                            .AddItemRightBox(detStr, , varActCols(j, 0))

                        End If

                        ' Move to the net row
                        arsCombo.MoveNext()

                    End While

                    ' Now that the fields that currently 
                    ' relate exists have been put in the
                    ' right box go through the left and 
                    ' fill in the rest...

                    ' Now add the entire resultset...
                    For j = 0 To i

                        ' Get to the beginning of the recordset
                        arsCombo.MoveFirst()

                        ' Loop through all the rows and their 
                        ' corresponding column descriptions
                        While Not arsCombo.EOF()

                            ' If it is found break away from the loop
                            If arsCombo.DefField("Col_ID").Value = Col_ID And arsCombo.DefField("COMBO_TAB_LINKID").Value = lngRefID And arsCombo.DefField("Combo_Col_ID").Value = varActCols(j, 0) Then Exit While

                            ' Move to the net row
                            arsCombo.MoveNext()

                        End While

                        ' Add the item to the left box
                        If arsCombo.EOF Then

                            ' Format the detail item settings
                            detStr = UCase(varActCols(j, 1)) & IIf(varActCols(j, 2) = "Y", "*", "")

                            ' A column goes left only when the search reached EOF, meaning no row
                            ' exists for it. Labels are the upper-cased name with "*" added when
                            ' Reference is "Y", matching the "* Referenced Field" note. Item data
                            ' holds Col_ID.
                            .AddItemLeftBox(detStr, , varActCols(j, 0))
 
                        End If

                    Next j

                Else

                    ' Grab the upper bound
                    i = UBound(varActCols)

                    ' Add the entire resultset...
                    For j = 0 To i

                        ' Format the detail item settings
                        detStr = UCase(varActCols(j, 1)) & IIf(varActCols(j, 2) = "Y", "*", "")

                        ' Add the item to the left box
                        .AddItemLeftBox(detStr, , varActCols(j, 0))

                    Next j

                End If

            End With

        End If

    End Sub

    ''' <summary>
    ''' Brings arsCombo in line with the right box after every change in the multi-select. It adds
    ''' default rows for newly picked columns and deletes rows for columns taken out.
    ''' </summary>
    Private Sub RefreshColumns()

        Dim j, i As Integer

        Dim lngRefID As Long = cboRefParent.ItemData(cboRefParent.ListIndex)

        With ctlMultiSelect1

            ' Remove the ones not used 
            ' from the right array set
            For i = 0 To .RightListCount - 1

                ' Make sure there is data in the array set first
                If Not arsCombo.IsEmptySet Then

                    ' RightItemData is read with a one-based index while the loop counter starts
                    ' at zero. The same +1 is used in the removal loop below and in cmdOK_Click.
                    j = .RightItemData(i + 1)

                    ' Get to the beginning of the recordset
                    arsCombo.MoveFirst()

                    ' Loop through all the rows and see if there
                    ' are any existing combo boxes responsible for it
                    While Not arsCombo.EOF()

                        ' If it is found break away from the loop
                        If arsCombo.DefField("Col_ID").Value = Col_ID And j = arsCombo.DefField("Combo_Col_ID").Value And arsCombo.DefField("COMBO_TAB_LINKID").Value = lngRefID And arsCombo.DefField("Combo_Col_ID").Value = .RightItemData(i + 1) Then Exit While

                        ' Move to the net row
                        arsCombo.MoveNext()

                    End While

                    ' If you hit the end of file here add a new record
                    ' so it will be added once the save button is hit
                    If arsCombo.EOF Then

                        ' Add a new record to the array set
                        arsCombo.AddNew()
                        ' New rows get width 67 (pixels) and every flag set to "N". A bind and
                        ' sort column is only chosen later, when the edit dialog is opened.
                        arsCombo.DefField("Col_ID").Value = Col_ID
                        arsCombo.DefField("CSize").Value = 67
                        arsCombo.DefField("Col2Bind").Value = "N"
                        arsCombo.DefField("Col2Sort").Value = "N"
                        arsCombo.DefField("BranchCol").Value = "N"
                        arsCombo.DefField("DispNode").Value = "N"
                        arsCombo.DefField("COMBO_TAB_LINKID").Value = lngRefID
                        arsCombo.DefField("Combo_Col_ID").Value = .RightItemData(i + 1)

                    End If

                Else

                    ' Add a new record to the array set
                    arsCombo.AddNew()
                    ' Same defaults as above. After this first AddNew the set is no longer empty,
                    ' so later items take the search path.
                    arsCombo.DefField("Col_ID").Value = Col_ID
                    arsCombo.DefField("CSize").Value = 67
                    arsCombo.DefField("Col2Bind").Value = "N"
                    arsCombo.DefField("Col2Sort").Value = "N"
                    arsCombo.DefField("BranchCol").Value = "N"
                    arsCombo.DefField("DispNode").Value = "N"
                    arsCombo.DefField("COMBO_TAB_LINKID").Value = lngRefID
                    arsCombo.DefField("Combo_Col_ID").Value = .RightItemData(i + 1)

                End If

            Next i

            ' Get to the beginning of the recordset
            arsCombo.MoveFirst()

            ' Loop through all the rows and see if there
            ' are any combo columns no longer in the parent
            While Not arsCombo.EOF()

                ' Try to find it in the parent table
                For i = 0 To .RightListCount - 1
                    ' Rows of this column whose Combo_Col_ID is no longer in the right box are
                    ' deleted. Rows with another Col_ID are always kept.
                    If arsCombo.DefField("Col_ID").Value = Col_ID And arsCombo.DefField("Combo_Col_ID").Value = .RightItemData(i + 1) Then Exit For
                Next i

                ' The column was found in the parent table move to the next
                If arsCombo.DefField("Col_ID").Value = Col_ID And i > ctlMultiSelect1.RightListCount - 1 Then
                    arsCombo.Delete()
                Else
                    arsCombo.MoveNext()
                End If

            End While

        End With

    End Sub

    ''' <summary>
    ''' Choosing another table drops every row of this column, so all its rows stay tied to one
    ''' referenced table, and the right box is rebuilt from an empty selection. While Form_Load
    ''' runs, strActivity is "LOAD", so selecting the saved table there keeps the loaded rows.
    ''' </summary>
    Private Sub cboRefParent_Change(ByVal UniqueID As Object) Handles cboRefParent.DropDownChange

        ' Remove the ones not used 
        ' from the right array set
        If strActivity <> "LOAD" AndAlso Not arsCombo.IsEmptySet Then

            ' Get to the beginning of the recordset
            arsCombo.MoveFirst()

            ' Loop through all the rows and see if there
            ' are any existing combo boxes responsible for it
            While Not arsCombo.EOF()

                ' If it is found break away from the loop
                If arsCombo.DefField("Col_ID").Value = Col_ID Then
                    arsCombo.Delete()
                Else
                    arsCombo.MoveNext()
                End If

            End While

        End If

        LoadColumns()

    End Sub

    Private Sub cmdEditCombo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEditCombo.Click

        Dim frmSubDetail As frmComboColumn
        Dim lngRefID As Long
        Dim dflIndex As Integer
        Dim intXDetailPos As Integer

        lngRefID = CLng(cboRefParent.ItemData(cboRefParent.ListIndex))

        ' Check for a bind column
        dflIndex = -1
        Dim col2BindExists As Boolean = False
        arsCombo.MoveFirst()
        While Not arsCombo.EOF()
            If arsCombo.DefField("Col_ID").Value = Col_ID Then
                ' dflIndex remembers the first row of this column. When no row is flagged, that
                ' row becomes the bind column, so at least one row is flagged before the edit
                ' dialog opens. The sort check below works the same way.
                If dflIndex = -1 Then dflIndex = arsCombo.AbsolutePosition
                If CC(arsCombo.DefField("Col2Bind").Value) = "Y" Then
                    col2BindExists = True
                    Exit While
                End If
            End If
            arsCombo.MoveNext()
        End While

        ' Otherwise make the first column the bind column
        If Not col2BindExists And dflIndex > -1 Then
            arsCombo.AbsolutePosition = dflIndex
            arsCombo.DefField("Col2Bind").Value = "Y"
        End If

        ' Check for a sort column
        dflIndex = -1
        Dim col2SortExists As Boolean = False
        arsCombo.MoveFirst()
        While Not arsCombo.EOF()
            If arsCombo.DefField("Col_ID").Value = Col_ID Then
                If dflIndex = -1 Then dflIndex = arsCombo.AbsolutePosition
                If CC(arsCombo.DefField("Col2Sort").Value) = "Y" Then
                    col2SortExists = True
                    Exit While
                End If
            End If
            arsCombo.MoveNext()
        End While

        ' Otherwise make the first column the sort column
        If Not col2SortExists And dflIndex > -1 Then
            arsCombo.AbsolutePosition = dflIndex
            arsCombo.DefField("Col2Sort").Value = "Y"
        End If

        ' Find the row of the selected item
        With ctlMultiSelect1

            ' Try to find it in the parent table
            arsCombo.MoveFirst()
            While Not arsCombo.EOF()
                If arsCombo.DefField("Col_ID").Value = Col_ID And arsCombo.DefField("Combo_Col_ID").Value = .RightItemData(.RightListIndex) And arsCombo.DefField("COMBO_TAB_LINKID").Value = lngRefID Then Exit While
                arsCombo.MoveNext()
            End While

        End With

        ' The column was found in the parent table move to the next
        If Not arsCombo.EOF Then

            ' The position is kept so the bind and branch passes can skip the edited row and
            ' return to it.
            intXDetailPos = arsCombo.AbsolutePosition

            ' Load the tab properties form
            frmSubDetail = New frmComboColumn

            With frmSubDetail
                .objRefCommonDB = objRefCommonDB
                .TableNumber = TableNumber
                .Add_Col_ID = NC(arsCombo.DefField("Add_Col_ID").Value)
                .dblCSize.Value = arsCombo.DefField("CSize").Value
                .chkCol2Bind.Checked = (CC(arsCombo.DefField("Col2Bind").Value) = "Y")
                .chkCol2Sort.Checked = (CC(arsCombo.DefField("Col2Sort").Value) = "Y")
                .chkBranchCol.Checked = (CC(arsCombo.DefField("BranchCol").Value) = "Y")
                .chkDispNode.Checked = (CC(arsCombo.DefField("DispNode").Value) = "Y")
                .ShowDialog()
                ' Values are written back only when OK2Save is True. Closing the dialog any other
                ' way leaves the row unchanged.
                If .OK2Save = True Then
                    arsCombo.DefField("CSize").Value = .dblCSize.Value
                    arsCombo.DefField("Col2Bind").Value = IIf(.chkCol2Bind.Checked, "Y", "N")
                    arsCombo.DefField("Col2Sort").Value = IIf(.chkCol2Sort.Checked, "Y", "N")
                    arsCombo.DefField("BranchCol").Value = IIf(.chkBranchCol.Checked, "Y", "N")
                    arsCombo.DefField("DispNode").Value = IIf(.chkDispNode.Checked, "Y", "N")
                    arsCombo.DefField("Add_Col_ID").Value = .Add_Col_ID
                End If
            End With

            ' If we have updated the list and u changed the bind column go in and 
            ' remove the bound column from the other rows in the recordset
            If arsCombo.DefField("Col2Bind").Value = "Y" Then
                arsCombo.MoveFirst()
                While Not arsCombo.EOF()
                    ' Bind is exclusive: once the edited row is the bind column, every other row
                    ' of this column is set to "N". Branch follows the same rule below, while sort
                    ' is not cleared on other rows.
                    If arsCombo.DefField("Col_ID").Value = Col_ID And arsCombo.AbsolutePosition <> intXDetailPos Then
                        arsCombo.DefField("Col2Bind").Value = "N"
                    End If
                    arsCombo.MoveNext()
                End While
            End If
            ' The cursor goes back to the edited row because the branch check reads that row's
            ' BranchCol.
            arsCombo.AbsolutePosition = intXDetailPos

            ' If we have updated the list and u changed the branch column go in and 
            ' remove the branch column from the other rows in the recordset
            If arsCombo.DefField("BranchCol").Value = "Y" Then
                arsCombo.MoveFirst()
                While Not arsCombo.EOF()
                    If arsCombo.DefField("Col_ID").Value = Col_ID And arsCombo.AbsolutePosition <> intXDetailPos Then
                        arsCombo.DefField("BranchCol").Value = "N"
                    End If
                    arsCombo.MoveNext()
                End While
            End If


            ' Close the frmulation
            frmSubDetail.Close()
            frmSubDetail.Dispose()
            frmSubDetail = Nothing

        Else
            ' Reached when no item in the right box matches a row for this column and table.
            MsgBox("Please select an item in the to edit!", vbExclamation, "Selection Error")
        End If

    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click

        Dim strSQL As String
        Dim intResponse As Integer
        Dim lngRefID As Long

        Dim lngColID As Integer
        Dim lngRowID As Integer

        intResponse = MsgBox("Save any Changes?", vbQuestion + vbYesNoCancel, "Combo Columns")
        ' All RefCombo rows for this column are deleted before any insert. If an insert fails, the
        ' sub exits with the delete and the earlier inserts already run, and the dialog stays
        ' open. No closes without writing, since all edits live only in arsCombo, and Cancel
        ' leaves the dialog open.
        If intResponse = vbYes Then

            ' Delete the column from the RefCombo table.
            strSQL = "DELETE FROM RefCombo WHERE Tab_LinkID = " & TableNumber & " AND Col_ID = " & Col_ID

            ' Attempts to delete it from the RefCombo table
            If Not objRefCommonDB.ExecuteSQL(strSQL) Then Exit Sub

            ' Use the currently selected table reference number
            lngRefID = CLng(cboRefParent.ItemData(cboRefParent.ListIndex))

            ' Each selected column is saved with Combo_Ref set to its one-based place in the right
            ' box, so the order chosen there is the order Form_Load reads back through its
            ' Combo_Ref sort. For example, the third item in the right box is saved with Combo_Ref
            ' 3.
            For lngRowID = 0 To ctlMultiSelect1.RightListCount - 1

                ' Make sure there is data in the array set first
                If Not arsCombo.IsEmptySet Then

                    lngColID = ctlMultiSelect1.RightItemData(lngRowID + 1)

                    ' Get to the beginning of the recordset
                    arsCombo.MoveFirst()

                    ' Loop through all the rows and see if there
                    ' are any existing combo boxes responsible for it
                    While Not arsCombo.EOF()

                        ' If it is found break away from the loop
                        If arsCombo.DefField("Col_ID").Value = Col_ID And lngColID = arsCombo.DefField("Combo_Col_ID").Value And arsCombo.DefField("COMBO_TAB_LINKID").Value = lngRefID And arsCombo.DefField("Combo_Col_ID").Value = ctlMultiSelect1.RightItemData(lngRowID + 1) Then Exit While

                        ' Move to the net row
                        arsCombo.MoveNext()

                    End While

                    ' If the row was found insert it into the table
                    If Not arsCombo.EOF Then


                        ' Build the insert statement.
                        strSQL = "INSERT INTO RefCombo (Tab_LinkID, Col_ID, Combo_Ref, CSize, Combo_Tab_LinkID, Combo_Col_ID, Col2Bind, Col2Sort, Add_Col_ID, BranchCol, DispNode) VALUES (" _
                                & TableNumber & ", " _
                                & arsCombo.DefField("Col_ID").Value & ", " _
                                & lngRowID + 1 & ", " _
                                & Pixel2Twips(arsCombo.DefField("CSize").Value) & ", " _
                                & arsCombo.DefField("COMBO_TAB_LINKID").Value & ", " _
                                & arsCombo.DefField("Combo_Col_ID").Value & ", '" _
                                & CC(arsCombo.DefField("Col2Bind").Value) & "', '" _
                                & CC(arsCombo.DefField("Col2Sort").Value) & "', " _
                                & NC(arsCombo.DefField("Add_Col_ID").Value) & ", '" _
                                & CC(arsCombo.DefField("BranchCol").Value) & "', '" _
                                & arsCombo.DefField("DispNode").Value & "')"

                        ' Execute the insertion
                        If Not objRefCommonDB.ExecuteSQL(strSQL) Then Exit Sub

                    End If

                End If

            Next lngRowID

            ' All changes have been saved
            Me.Close()

        ElseIf intResponse = vbNo Then

            ' Close the detail form.
            Me.Close()

        End If

    End Sub

    Private Sub ctlMultiSelect1_Change() Handles ctlMultiSelect1.Change
        RefreshColumns()
    End Sub

    Private Sub ctlMultiSelect1_DblClickRightBox() Handles ctlMultiSelect1.DblClickRightBox
        Dim ne As New System.EventArgs
        ' A double-click in the right box opens the same edit as the Open button.
        cmdEditCombo_Click(Me, ne)
    End Sub

    Private Sub Form_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim varTables As Object = Nothing
        Dim i As Integer
        Dim j As Integer
        Dim strSQL As String

        ' Set the activity so that events are disabled
        strActivity = "LOAD"

        ' Preserve in scope
        strSQL = "SELECT Col_ID, CSize, Combo_Tab_LinkID, Combo_Col_ID, Col2Bind, Col2Sort, Add_Col_ID, BranchCol, DispNode " & _
                 "FROM RefCombo WHERE Tab_LinkID = " & TableNumber & " AND Col_ID = " & Col_ID & " ORDER BY Col_ID, Combo_Ref"

        ' Open the recordset.
        objRefCommonDB.OpenArraySet(strSQL, arsCombo)

        ' Convert all the sizes to pixels
        If Not arsCombo.IsEmptySet Then
            While Not arsCombo.EOF()
                ' Sizes are kept in pixels while the dialog is open and turned back into twips by
                ' Pixel2Twips on save. The default width of 67 given to new rows is therefore a
                ' pixel value.
                arsCombo.DefField("CSize").Value = Twips2Pixel(arsCombo.DefField("CSize").Value)
                arsCombo.MoveNext()
            End While

        End If

        strSQL = "SELECT Tab_LinkID, TableName, User_Reference FROM RefParent ORDER BY TableName"
        If intDBType <> 2 Then
            strSQL = strSQL & ", Description"
        End If

        ' Attempt to open the script of tables
        If Not objRefCommonDB.OpenSQL(strSQL, varTables) Then Exit Sub

        If Not IsNothing(varTables) Then

            ' Hook on to the combo box
            With cboRefParent

                .ColDelim = "|"
                .Cols = 2
                .ListBoxWidth = 250
                .ColWidth(0) = 125
                .ColAlignment(0) = 1
                .ColWidth(1) = 125
                .HeaderText = "Table|Name"

                ' Clear the combo box
                .Clear()

                ' Grab the upper bound
                i = UBound(varTables)

                ' Loop through all the rows and add to the 
                ' combo box until it reaches the end of the array
                For j = 0 To i
                    ' The display text is "id, name|user reference", and ColDelim "|" splits it
                    ' into the two columns. ItemData keeps Tab_LinkID, which every query and
                    ' insert reads back through ListIndex.
                    .AddItem(varTables(j, 0) & ", " & varTables(j, 1) & "|" & varTables(j, 2))
                    .ItemData(.NewIndex) = varTables(j, 0)
                Next j

                .ValueCol = 0

                ' If there is any data already selected try to position
                ' the combo box to that value
                cboRefParent.ListIndex = 0

                ' Check to see if the array set has any elements
                If Not arsCombo.IsEmptySet Then

                    ' Now that there is a selected value try 
                    ' to select the corresponding reference to the table
                    arsCombo.MoveFirst()
                    strSQL = "SELECT Tab_LinkID, TableName FROM RefParent WHERE Tab_LinkID = " & arsCombo.DefField("COMBO_TAB_LINKID").Value

                    ' Attempt to open the script of tables
                    If Not objRefCommonDB.OpenSQL(strSQL, varTables) Then Exit Sub

                    If Not IsNothing(varTables) Then

                        ' Grab the upper bound
                        i = cboRefParent.ListCount - 1

                        ' Figure out where the current value is in the combo
                        For j = 0 To i

                            ' If the saved table is not in the list, the first table, set at
                            ' ListIndex 0, stays selected.
                            If cboRefParent.ItemData(j) = varTables(0, 0) Then
                                cboRefParent.ListIndex = j
                                Exit For
                            End If

                        Next j

                        ' Now that the last selected value has been selected
                        ' load in the appropriate columns...
                        LoadColumns()

                    End If

                End If

            End With

        End If

        ' From here on, a table change clears this column's rows.
        strActivity = "NOACT"

    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub
End Class
