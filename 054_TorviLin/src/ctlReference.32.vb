' Connects the reference screen's buttons and menu items to the query, find, help, add,
' replace/merge, import and print routines, and saves resized grid column widths to the
' RefGridsFields table. SaveUDFGridCoord looks up a grid and its child field list by index in the
' shared arrMasterGrids and arrGridProp arrays, then runs one UPDATE per child field. Printing
' either captures the parent form through PrintSW.PrintForm or lists the grid through
' PrintReportGrid. The PrintPage handler takes successive pages from the list view or grid printer
' object, as m_blnListView selects.
Imports System.Drawing.Printing

Partial Public Class ctlReference
    Inherits System.Windows.Forms.UserControl

    'Common Database Object

    'grid printing objects

    'Required by the Windows Form Designer

    Private Sub SaveUDFGridCoord(ByVal Index As Integer)

        ' Column 9 of the master grid row holds a two-dimensional child field array. Its columns 2
        ' and 3 give the child column ID and column reference used in the WHERE clause.
        Dim arrChildFields As Object = arrMasterGrids(Index, 9)
        ' Column 13 of the grid properties row holds the DataGridView whose column widths are
        ' saved.
        Dim grdGrid As DataGridView = CType(arrGridProp(Index, 13), DataGridView)
        Dim i As Integer
        Dim strSql As String

        ' Child field i takes its width from grid column i + 1, so the grid's first column is
        ' never saved. For example, the first child field (i = 0) stores the width of grid column
        ' 1.
        For i = 0 To UBound(arrChildFields)

            ' The width is converted from pixels to twips by Pixel2Twips before it is stored in
            ' CSize. TableNumber and the grid ID from column 15 narrow the update to this table's
            ' grid.
            strSql = "UPDATE RefGridsFields SET " & _
                                "CSize = " & Pixel2Twips(grdGrid.Columns(i + 1).Width) & " " & _
                                "WHERE Tab_LinkID = " & TableNumber & " AND " & _
                                "Grid_ID = " & arrMasterGrids(Index, 15) & " AND " & _
                                "Child_Col_ID = " & arrChildFields(i, 2) & " AND " & _
                                "Column_Ref = " & arrChildFields(i, 3)

            ' On the first failing statement the routine returns at once. Rows already updated
            ' stay changed, and the success message is not shown.
            If (Not objRefCommonDB.ExecuteSQL(strSql)) Then
                MsgBox("Unable to save Grid Coordinates!" & Err.Description, _
                                                                MsgBoxStyle.Critical, _
                                                                "Screen Wizard")
                Exit Sub
            End If

        Next

        ' Shown only after every child field's update has succeeded.
        MsgBox("Grid Coordinates Saved!", MsgBoxStyle.Exclamation)

    End Sub

    ''*****************************************************************************
    ''DESCRIPTION: Shows the Query
    ''MODIFICATIONS:
    ''*****************************************************************************
    Private Sub cmdQuery_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdQuery.Click
        QueryBuilder()
    End Sub

    ''*****************************************************************************
    ''DESCRIPTION: Advance Find Procedure
    ''MODIFICATIONS:
    ''*****************************************************************************
    Private Sub cmdAdvFind_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAdvFind.Click
        AdvancedFind()
    End Sub

    ''*****************************************************************************
    ''DESCRIPTION: Shows the ReferenceHelp
    ''MODIFICATIONS:
    ''*****************************************************************************
    Private Sub cmdHelp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdHelp.Click
        ShowRefHelp()
    End Sub

    Private Sub cmdAdd2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAdd2.Click
        AddReference(False)
    End Sub

    ''' <summary>
    ''' Clicking the main part of the print button uses HidePrint to choose between printing the
    ''' parent form and printing the grid listing.
    ''' </summary>
    Private Sub cmdPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrint.ButtonClick

        If (HidePrint = True) Then

            PrintSW.PrintForm(lblTitle.Text, Me.ParentForm, False)

        Else

            PrintReportGrid(lblTitle.Text, grdReference, False)
        End If

    End Sub

    Private Sub PrintListToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) _
    Handles PrintListToolStripMenuItem.Click
        PrintReportGrid(lblTitle.Text, grdReference, False)

    End Sub

    Private Sub PrintScreenToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) _
    Handles PrintScreenToolStripMenuItem.Click

        ' Same call as the print-window item, except that the last argument is True.
        PrintSW.PrintForm(lblTitle.Text, Me.ParentForm, True)

    End Sub

    Private Sub PrintWindowToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) _
    Handles PrintWindowToolStripMenuItem.Click

        PrintSW.PrintForm(lblTitle.Text, Me.ParentForm, False)

    End Sub

    ''' <summary>
    ''' Each PrintPage call draws one page. Setting HasMorePages to True makes the document raise
    ''' PrintPage again for the remaining rows. Leaving it False ends the job.
    ''' </summary>
    Private Sub MyPrintDocument_PrintPage(ByVal sender As System.Object, _
                                          ByVal e As System.Drawing.Printing.PrintPageEventArgs) _
                                          Handles MyPrintDocument.PrintPage

        Dim blnMoreRows As Boolean

        If (m_blnListView) Then
            'Draw ListView
            blnMoreRows = MyListViewPrinter.DrawDataGridView(e.Graphics)
        Else
            'Draw datagridview
            blnMoreRows = MyDataGridViewPrinter.DrawDataGridView(e.Graphics)
        End If

        '  check if there are more rows to print
        If (blnMoreRows = True) Then
            '  yes there are
            e.HasMorePages = True
        End If

    End Sub

    Private Sub cmdReplace_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdReplace.Click
        ' Mode 1 is passed here and by the field replace button, and mode 2 by merge, so
        ' ReplaceMerge tells the two operations apart by this number.
        ReplaceMerge(1)
    End Sub

    Private Sub cmdMerge_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdMerge.Click
        ReplaceMerge(2)
    End Sub

    Private Sub cmdFieldReplace_ButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFieldReplace.ButtonClick
        ReplaceMerge(1)
    End Sub

    Private Sub FieldAttr_Lookup_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles FieldAttr_Lookup.Click

    End Sub

    Private Sub cmdExtra_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdExtra.Click
        ExtraClick()
    End Sub

    Private Sub ExtraClick()
        ' sets criteria to nothing and column number to blank
        Dim xx As ListViewItem = Nothing
        ' ValidCol runs only when grdReference has a selected row. Otherwise the user is asked to
        ' select one and nothing changes.
        If (IsSelected(grdReference, xx, False)) Then
            ValidCol("", 11, False, 0, Nothing, False)
        Else
            MsgBox("Please select a row!!", MsgBoxStyle.Exclamation, "Select Error")
        End If

    End Sub
    Private Sub cmdImport_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdImport.Click
        ImportData()

    End Sub

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure the base control is disposed even if disposing the
        ' component list throws.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
