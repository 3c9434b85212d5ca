' Handles the reference control's toolbar and menu clicks, most of which pass straight to routines
' such as QueryBuilder, AddReference, ReplaceMerge or ImportData. The print buttons call PrintForm
' or PrintReportGrid, and the PrintPage handler pages through whichever printer object
' m_blnListView selects. SaveUDFGridCoord writes one master grid's column widths back to the
' RefGridsFields table, reading from the shared arrMasterGrids and arrGridProp arrays.
Imports CommonDBLayer
Imports VALROTIA_Controls

Partial Public Class ctlReference
    Inherits System.Windows.Forms.UserControl

    'Required by the Windows Form Designer

    Private Sub SaveUDFGridCoord(ByVal Index As Integer)
        Dim dataArr As Object
        Dim gridCtrl As DataGridView
        Dim strUDFSQLRefString As String
        Dim i As Integer


        ' Slot 9 of the master grid entry holds a two-dimensional array with one row per saved
        ' column, and slot 13 of the grid properties holds the grid control itself.
        dataArr = arrMasterGrids(Index, 9)
        gridCtrl = arrGridProp(Index, 13)
        ' Row i of dataArr is paired with grid column i + 1, so column 0 is never saved: with
        ' three rows, UBound is 2 and columns 1 to 3 are written.
        For i = 0 To UBound(dataArr)
            ' Widths are converted from pixels to twips before storage, and each update is keyed
            ' by the table number, the grid id from slot 15 and the column ids in dataArr columns
            ' 2 and 3.
            strUDFSQLRefString = "UPDATE RefGridsFields SET CSize = " & _
                Pixel2Twips(gridCtrl.Columns(i + 1).Width) & " WHERE " & _
                "Tab_LinkID = " & TableNumber & " AND " & _
                "Grid_ID = " & arrMasterGrids(Index, 15) & " AND " & _
                "Child_Col_ID = " & dataArr(i, 2) & " AND " & _
                "Column_Ref = " & dataArr(i, 3)
            ' The first failed update ends the loop, so earlier columns keep their new widths and
            ' later ones keep their old widths. The success message appears only when every update
            ' succeeded.
            If Not (objRefCommonDB.ExecuteSQL(strUDFSQLRefString)) Then
                MsgBox("Unable to save Grid Coordinates!" & Err.Description, MsgBoxStyle.Critical, "Screen Wizard")
                Exit Sub
            End If
        Next
        MsgBox("Grid Coordinates Saved!", MsgBoxStyle.Exclamation)
    End Sub

    Private Sub cmdQuery_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdQuery.Click
        QueryBuilder()
    End Sub

    Private Sub cmdAdvFind_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAdvFind.Click
        AdvancedFind()
    End Sub

    Private Sub cmdHelp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdHelp.Click
        ShowRefHelp()
    End Sub

    Private Sub cmdAdd2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAdd2.Click
        AddReference(False)
    End Sub

    Private Sub cmdPrint_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdPrint.ButtonClick
        ' When HidePrint is set, the main button prints the window instead of the grid list.
        If HidePrint Then
            PrintForm(lblTitle.Text, ParentForm, False)
        Else
            PrintReportGrid(lblTitle.Text, grdReference, False)
        End If
    End Sub

    Private Sub PrintListToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles PrintListToolStripMenuItem.Click
        PrintReportGrid(lblTitle.Text, grdReference, False)
    End Sub

    Private Sub PrintScreenToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles PrintScreenToolStripMenuItem.Click
        PrintForm(lblTitle.Text, ParentForm, True)
    End Sub

    Private Sub PrintWindowToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles PrintWindowToolStripMenuItem.Click
        PrintForm(lblTitle.Text, ParentForm, False)
    End Sub

    Private Sub MyPrintDocument_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles MyPrintDocument.PrintPage
        Dim blnHasMorePages As Boolean

        ' m_blnListView picks the printer, and each call draws one page and reports whether more
        ' pages remain.
        If m_blnListView Then
            blnHasMorePages = MyListViewPrinter.DrawDataGridView(e.Graphics)
        Else
            blnHasMorePages = MyDataGridViewPrinter.DrawDataGridView(e.Graphics)
        End If

        ' HasMorePages is set only on True, so a False result leaves the default and ends the
        ' print job.
        If blnHasMorePages = True Then
            e.HasMorePages = True
        End If
    End Sub

    Private Sub cmdReplace_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdReplace.Click
        ReplaceMerge(ReplaceOrMergeType.Replace)
    End Sub

    Private Sub cmdMerge_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdMerge.Click
        ReplaceMerge(ReplaceOrMergeType.Merge)
    End Sub

    ''' <summary>
    ''' The split button's main click does a replace, the same as cmdReplace.
    ''' </summary>
    Private Sub cmdFieldReplace_ButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdFieldReplace.ButtonClick
        ReplaceMerge(ReplaceOrMergeType.Replace)
    End Sub

    Private Sub FieldAttr_Lookup_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles FieldAttr_Lookup.Click

    End Sub

    Private Sub cmdExtra_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdExtra.Click
        ExtraClick()
    End Sub

    Private Sub ExtraClick()
        Dim lvi As ListViewItem
        Dim blnResult As Boolean

        ' The extra action runs only when IsSelected reports a selected row in grdReference.
        blnResult = IsSelected(grdReference, lvi, False)

        If blnResult = True Then
            ValidCol("", 11, False, 0, Nothing, False)
        Else
            MsgBox("Please select a row!!", MsgBoxStyle.Exclamation, "Select Error")
        End If

    End Sub

    Private Sub cmdImport_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdImport.Click
        ImportData()
    End Sub

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure the base Dispose runs even if disposing the components
        ' throws.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
