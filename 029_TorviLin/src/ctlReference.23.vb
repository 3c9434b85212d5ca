' This part of the reference user control handles the child-grid toolbar actions (new, replicate,
' open, delete, print), re-highlighting a grid row, and printing a grid or list view. The click
' handlers read a grid index from the sender's Tag. That index picks a row of arrGridProp, which
' holds per-grid flags and the grid itself in column 13, and a row of arrMasterGrids, which holds
' the child table, parent key and key field. DeleteChildRow walks the selected rows and raises
' JustBeforeDelete and JustAfterDelete around each SQL delete. Both print routines set Letter
' portrait defaults on a PrintDialog, then set up the shared MyPrintDocument and its printer
' object before calling Print.
Option Strict Off
Option Explicit On

Imports System.Drawing.Printing

Imports VALROTIA_Lookup.clsLookup


Partial Public Class ctlReference
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Declared WithEvents so its printing events can be handled here; both print routines reuse
    ''' this one instance and overwrite its name, settings and margins before each Print.
    ''' </summary>
    Private WithEvents MyPrintDocument As System.Drawing.Printing.PrintDocument

    ''' <summary>
    ''' Selection colours depend on one test: column 22 is "Y", column 0 is not "Y", and the control
    ''' is not ViewOnly. When it passes, the selected row gets ActiveCaption; when it fails, it gets
    ''' the neutral Control colour. Rows whose Tag equals v_varSysRowID end up selected, and every
    ''' other row is reset to Window.
    ''' </summary>
    Private Sub ResetUDFGridRow(ByRef r_objGrid As DataGridView, ByVal v_varSysRowID As Object)
        '-----------------------------------------------------------------------
        ' Update the style of the rows selected in a grid
        '-----------------------------------------------------------------------

        Dim intCount2 As Integer
        Dim intIndex As Integer

        ' The grid's Tag carries its row index into arrGridProp; Option Strict Off lets the Object
        ' convert implicitly.
        intIndex = r_objGrid.Tag
        ''NOTE: GRID SELECTION HIGHLIGHTING
        r_objGrid.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        If arrGridProp(intIndex, 22) = "Y" AndAlso arrGridProp(intIndex, 0) <> "Y" AndAlso Not ViewOnly Then
            r_objGrid.DefaultCellStyle.SelectionForeColor = SystemColors.ControlText
            r_objGrid.DefaultCellStyle.SelectionBackColor = SystemColors.ActiveCaption
        Else
            r_objGrid.DefaultCellStyle.SelectionForeColor = SystemColors.ControlText
            r_objGrid.DefaultCellStyle.SelectionBackColor = SystemColors.Control
        End If
        ' Resets the colours of the previously selected row before the selection is cleared, so
        ' its old highlight is not left behind.
        If r_objGrid.SelectedRows.Count > 0 Then
            If arrGridProp(intIndex, 22) = "Y" AndAlso arrGridProp(intIndex, 0) <> "Y" AndAlso Not ViewOnly Then
                r_objGrid.SelectedRows(0).DefaultCellStyle.BackColor = SystemColors.Window
            Else
                r_objGrid.SelectedRows(0).DefaultCellStyle.BackColor = SystemColors.Control
                r_objGrid.SelectedRows(0).DefaultCellStyle.ForeColor = SystemColors.ControlText
            End If
        End If
        r_objGrid.ClearSelection()
        With r_objGrid
            For intCount2 = 0 To .Rows.Count - 1
                ' The Tag comparison is late-bound on Object values. If several rows share the id,
                ' each is selected and the scroll ends on the last match.
                If .Rows(intCount2).Tag = v_varSysRowID Then
                    .Rows(intCount2).Selected = True
                    If arrGridProp(intIndex, 22) = "Y" AndAlso arrGridProp(intIndex, 0) <> "Y" AndAlso Not ViewOnly Then
                        .Rows(intCount2).DefaultCellStyle.BackColor = SystemColors.ActiveCaption
                    Else
                        .Rows(intCount2).DefaultCellStyle.BackColor = SystemColors.Control
                        .Rows(intCount2).DefaultCellStyle.ForeColor = SystemColors.ControlText
                    End If
                    ' Scrolls the matched row to the top of the visible area.
                    .FirstDisplayedScrollingRowIndex = intCount2
                Else
                    .Rows(intCount2).DefaultCellStyle.BackColor = SystemColors.Window
                End If
            Next intCount2
        End With

    End Sub

    ''' <summary>
    ''' Index selects both the grid (arrGridProp column 13) and its child-table details in
    ''' arrMasterGrids. Each selected row is deleted from the database and removed from the grid,
    ''' one at a time.
    ''' </summary>
    Public Sub DeleteChildRow(ByVal Index As Integer)

        Dim strSQL As String
        Dim intCount As Integer
        Dim intCount1 As Integer
        Dim strChildKeyID As String
        Dim bolCancel As Boolean
        Dim lngParentKey As Long
        Dim strChildTable As String
        Dim strChildField As String
        Dim strSysRowIDLen As String
        Dim r_objCheckGrid As DataGridView
        Dim r_objCheckRow As DataGridViewRow = Nothing
        Dim bolDeleteYn As Boolean

        r_objCheckGrid = arrGridProp(Index, 13)
        bolDeleteYn = True

        ' IsSelectedData must report a selection; otherwise the user only gets the selection
        ' message.
        If IsSelectedData(r_objCheckGrid, r_objCheckRow) Then
            ' When column 7 is "Y", this leaves quietly before UpdateControls(True), so no
            ' matching reset is needed.
            If arrGridProp(Index, 7) = "Y" Then
                Exit Sub
            End If
            ' Freezes repainting of the control while UpdateControls(True) changes it; passing 0
            ' releases the lock.
            LockWindowUpdate(Me.Handle)
            UpdateControls(True)
            LockWindowUpdate(0)

            If MsgBox("Do you really want to delete all selected record(s)?", MsgBoxStyle.YesNo, "Delete record(s)?") = MsgBoxResult.Yes Then

                ' Column 1 is the child table, 0 the parent key, 7 the key field, and 8 the id
                ' length passed to SQLSysRowIDType.
                strChildTable = CStr(arrMasterGrids(Index, 1))
                lngParentKey = CLng(arrMasterGrids(Index, 0))
                strChildField = CStr(arrMasterGrids(Index, 7))
                strSysRowIDLen = CStr(arrMasterGrids(Index, 8))

                With r_objCheckGrid
                    intCount = .Rows.Count - 1
                    intCount1 = 0
                    ' A While loop is used because removing a row shifts later rows down; the
                    ' index only advances past unselected rows. Example with rows 0-3 where 1 and
                    ' 2 are selected: row 1 is deleted and intCount goes from 3 to 2. Old row 2 is
                    ' now at index 1, so it is deleted next and intCount becomes 1. Index 1 then
                    ' holds old row 3, which is unselected, so the index moves to 2 and the loop
                    ' ends.
                    While intCount1 <= intCount
                        If .Rows(intCount1).Selected = True Then
                            ' A handler that leaves this True lets the delete go on. Setting it
                            ' False stops the loop; rows already deleted stay deleted and the
                            ' success message is skipped.
                            bolCancel = True
                            strChildKeyID = .Rows(intCount1).Tag
                            RaiseEvent JustBeforeDelete(lngParentKey, strChildField, strChildKeyID, bolCancel, TableNumber)
                            If Not (bolCancel) Then
                                bolDeleteYn = False
                                Exit While
                            End If
                            ' Perform deletion
                            strSQL = "DELETE FROM " & strChildTable & " WHERE " & strChildTable & "." & strChildField & " = " & _
                                CommonRef.SQLSysRowIDType(intDBType, .Rows(intCount1).Tag, strSysRowIDType, strSysRowIDLen)
                            ' A failed statement stops the loop in the same way, keeping earlier
                            ' deletions.
                            If Not objSWCommonDB.ExecuteSQL(strSQL) Then
                                MsgBox("Table " & strChildTable & " is inaccessable! Unable to Delete!", MsgBoxStyle.Exclamation, "Deletion Error")
                                bolDeleteYn = False
                                Exit While
                            End If
                            ' Remove row from the grid
                            .Rows.RemoveAt(intCount1)
                            ' Keeps the upper bound in step with the shorter row collection.
                            intCount = intCount - 1
                            RaiseEvent JustAfterDelete(lngParentKey, strChildField, strChildKeyID, bolCancel, TableNumber)
                        Else
                            intCount1 = intCount1 + 1
                        End If
                    End While
                End With

                ' Reached only when no handler stopped the loop and no statement failed.
                If bolDeleteYn Then
                    MsgBox("Successful Deletion!", MsgBoxStyle.Exclamation, "Delete")
                    Refresh()
                End If

            End If
        Else
            MsgBox("Please Select a Record!", MsgBoxStyle.Exclamation, "Selection Error")
        End If

        ' Runs on every path past the column 7 check: after a Yes, after a No, and after the
        ' selection message.
        UpdateControls(False)

    End Sub

    ''' <summary>
    ''' Sender.Tag holds the grid index and is read late-bound.
    ''' </summary>
    Private Sub GridNew_Click(ByVal Sender As Object, ByVal e As System.EventArgs)
        AddGridRow(Sender.Tag)
    End Sub

    Private Sub GridReplicate_Click(ByVal Sender As Object, ByVal e As System.EventArgs)
        OpenGridRow(Sender.Tag, True)
    End Sub

    Private Sub GridOpen_Click(ByVal Sender As Object, ByVal e As System.EventArgs)
        OpenGridRow(Sender.Tag, False)
    End Sub

    Private Sub GridDelete_Click(ByVal Sender As Object, ByVal e As System.EventArgs)
        DeleteChildRow(Sender.Tag)
    End Sub

    Private Sub GridPrint_Click(ByVal Sender As Object, ByVal e As System.EventArgs)
        ' The title joins the control's caption with the grid caption from column 4; column 13
        ' supplies the grid.
        PrintReportSubGrid(lblTitle.Text & ":  " & arrGridProp(Sender.Tag, 4), arrGridProp(Sender.Tag, 13), True)
    End Sub

    Private Sub PrintReportSubGrid(ByVal txtTitle As String, ByVal flxGrid As DataGridView, ByVal bolPrintChild As Boolean)

        ' Display the PrintDialog control.

        m_blnListView = False
        Dim printDlg As New PrintDialog()
        printDlg.AllowCurrentPage = False
        printDlg.AllowPrintToFile = False
        printDlg.AllowSelection = False
        printDlg.AllowSomePages = False
        printDlg.PrintToFile = False
        printDlg.ShowHelp = False
        printDlg.ShowNetwork = False

        printDlg.PrinterSettings.Copies = 1

        printDlg.PrinterSettings.DefaultPageSettings.Landscape = False

        ' PaperSize takes hundredths of an inch, so 850 by 1100 is 8.5 by 11 inches.
        Dim pPaper As New PaperSize("Letter", 850, 1100)

        printDlg.PrinterSettings.DefaultPageSettings.PaperSize = pPaper
        printDlg.PrinterSettings.DefaultPageSettings.PaperSize.PaperName = "Letter"

        ' Display the dialog. This returns DialogResult.OK if the user
        ' chooses the Print button on the dialog
        printDlg.UseEXDialog = True
        ' Only an OK result prints; cancelling leaves MyPrintDocument unchanged.
        If (printDlg.ShowDialog() = DialogResult.OK) Then

            MyPrintDocument.DocumentName = txtTitle
            MyPrintDocument.PrinterSettings = printDlg.PrinterSettings
            MyPrintDocument.DefaultPageSettings = printDlg.PrinterSettings.DefaultPageSettings
            ' Margins are also in hundredths of an inch: 40 gives 0.4 inch on each side.
            MyPrintDocument.DefaultPageSettings.Margins = New Margins(40, 40, 40, 40)

            ' The printer object is built around the same document just before Print, and
            ' m_blnListView is False on this path.
            MyDataGridViewPrinter = New DataGridViewPrinter(flxGrid, MyPrintDocument, False, True, txtTitle, New Font("Tahoma", 18, FontStyle.Bold, GraphicsUnit.Point), Color.Black, True)

            MyPrintDocument.Print()

        End If

    End Sub

    ''' <summary>
    ''' Mirrors PrintReportSubGrid for a ListView, setting m_blnListView True and building
    ''' MyListViewPrinter instead.
    ''' </summary>
    Private Sub PrintReportGrid(ByVal txtTitle As String, ByVal flxGrid As ListView, ByVal bolPrintChild As Boolean)

        ' Display the PrintDialog control.

        m_blnListView = True
        Dim printDlg As New PrintDialog()
        printDlg.AllowCurrentPage = False
        printDlg.AllowPrintToFile = False
        printDlg.AllowSelection = False
        printDlg.AllowSomePages = False
        printDlg.PrintToFile = False
        printDlg.ShowHelp = False
        printDlg.ShowNetwork = False

        printDlg.PrinterSettings.Copies = 1

        printDlg.PrinterSettings.DefaultPageSettings.Landscape = False

        Dim pPaper As New PaperSize("Letter", 850, 1100)

        printDlg.PrinterSettings.DefaultPageSettings.PaperSize = pPaper
        printDlg.PrinterSettings.DefaultPageSettings.PaperSize.PaperName = "Letter"

        ' Display the dialog. This returns DialogResult.OK if the user
        ' chooses the Print button on the dialog
        printDlg.UseEXDialog = True
        If (printDlg.ShowDialog() = DialogResult.OK) Then

            MyPrintDocument.DocumentName = txtTitle
            MyPrintDocument.PrinterSettings = printDlg.PrinterSettings
            MyPrintDocument.DefaultPageSettings = printDlg.PrinterSettings.DefaultPageSettings
            MyPrintDocument.DefaultPageSettings.Margins = New Margins(40, 40, 40, 40)

            ' Same title font, colour and flags as the grid version, with the list view as its
            ' source.
            MyListViewPrinter = New ListViewPrinter(flxGrid, MyPrintDocument, False, True, txtTitle, New Font("Tahoma", 18, FontStyle.Bold, GraphicsUnit.Point), Color.Black, True)

            MyPrintDocument.Print()

        End If

    End Sub


End Class
