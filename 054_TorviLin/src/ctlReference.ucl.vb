' Handles the add, open, replicate, delete and print actions for the detail grids on this
' reference control, where each grid is identified by an index into the arrMasterGrids and
' arrGridProp arrays and each grid button carries that index in its Tag. Add and open copy the
' control's database objects and settings into a modal frmRefModal. After the dialog closes, they
' re-scatter the selected list item, refresh the grid, reselect the row and re-enable the control.
' Delete issues one SQL DELETE per selected grid row and raises an event before and after each
' one. Add, open and replicate act only when strActivity is "NOACT". Both print paths share
' MyPrintDocument and set m_blnListView to say which kind of control is being printed.
Imports Microsoft.VisualBasic

Partial Public Class ctlReference
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Opens the modal editor in new-record mode for the grid at Index; in any activity state other
    ''' than "NOACT" it only warns the user to save first.
    ''' </summary>
    Private Sub AddGridRow(ByVal Index As Integer)
        Dim strWhereClause As String = ""
        Dim obj As frmRefModal = Nothing
        Dim item As ListViewItem = Nothing

        If (strActivity = "NOACT") Then
            obj = New frmRefModal
            'SCR# 36154

            'Logic added for Multi Monitor Setups. (SCR 33430)
            'This keeps the focus on the main form in the code below:
            'workaround for force the focus to screen wizard when in multimon situations
            On Error Resume Next
            ' The lock and the unlock with IntPtr.Zero bracket UpdateControls(True), so redrawing
            ' of this control is held back only while the controls are switched. On Error Resume
            ' Next lets either call fail without stopping the add.
            Call LockWindowUpdate(Me.Handle)
            On Error GoTo 0
            UpdateControls(True)
            On Error Resume Next
            Call LockWindowUpdate(IntPtr.Zero)
            On Error GoTo 0
            With obj
                .MyIcon = Me.ParentForm.Icon
                .objParent = Me

                .objSWCommonDB = Me.objSWCommonDB
                .objQBCommonDB = Me.objQBCommonDB
                .intDBType = Me.intDBType
                .objRefCommonDB = Me.objRefCommonDB
                .Default2New = True

                ' strWhereClause is handed to GetNewDefaults before it is read, so whatever that
                ' call leaves in it is what gets joined below. For example, if column 10 holds
                ' "A=1" and strWhereClause holds "B=2", the dialog gets "A=1 AND B=2".
                .objNewDefaults = GetNewDefaults(arrMasterGrids(Index, 6), arrMasterGrids(Index, 1), strWhereClause)

                If Len(arrMasterGrids(Index, 10)) > 0 Then
                    strWhereClause = arrMasterGrids(Index, 10) & " AND " & strWhereClause
                End If
                .WhereClause = strWhereClause
                .ExitLeft = Me.ExitLeft
                .HelpFile = Me.HelpFile

                .WildChar = Me.WildChar
                .UseQueryBuilder = Me.UseQueryBuilder
                .InitDir = Me.InitDir
                .MaxRows = Me.MaxRows
                .UseSWFields = Me.UseSWFields
                .QBLevelToShow = Me.QBLevelToShow
                .HideAdd = (arrGridProp(Index, 5) = "Y")
                ' Replicate is hidden when either the replicate flag (column 6) or the add flag
                ' (column 5) is "Y", so a grid with Add hidden never offers Replicate even when
                ' its column 6 is "N".
                .HideReplicate = IIf((arrGridProp(Index, 6) = "Y") Or (arrGridProp(Index, 5) = "Y"), True, False) 'SCR 19905 Add Y check in Property array for Add
                .HideDelete = (arrGridProp(Index, 7) = "Y")
                .HidePrint = (arrGridProp(Index, 8) = "Y")
                .SilentCount = Me.SilentCount
                .SilentSort = Me.SilentSort
                .StationID = Me.StationID
                .FirstName = Me.FirstName
                .LastName = Me.LastName
                .MailLogonUI = Me.MailLogonUI
                .MailPassword = Me.MailPassword
                .MailToCol_ID = Me.MailToCol_ID
                .MailUserName = Me.MailUserName
                .Flags = Me.Flags
                .CustomTabs = Me.CustomTabs
                .TableNumber = arrMasterGrids(Index, 0)
                ' Init must run after every property above is set, because ShowDialog blocks here
                ' until the user closes the form.
                .Init()
                .ShowDialog(Me)
                ' The references handed to the dialog are cleared once it has closed, so the form
                ' no longer points back at this control or its database objects.
                .MyIcon = Nothing
                .objSWCommonDB = Nothing
                .objRefCommonDB = Nothing
                .objParent = Nothing
                .objNewDefaults = Nothing
            End With
            obj = Nothing

            'Add code to scroll the view of the ListView Grid control
            If IsSelected(Me.grdReference, item) = True Then
                ' item starts as Nothing and is only used once IsSelected has returned True, so
                ' the list view is refreshed only when a row in grdReference is selected.
                Scatter(item)
                Call UpdateGrid(item.Tag)
            End If
            ' Restores the controls switched by UpdateControls(True) and revalidates using the
            ' grid caption in column 4 of arrGridProp before the control is re-enabled.
            UpdateControls(False)
            Call ValidCol(arrGridProp(Index, 4), 3)
            Me.Enabled = True
        Else
            MsgBox("Please Save Before Adding a Row!", MsgBoxStyle.Exclamation, "Selection Error")
        End If
    End Sub


    ''' <summary>
    ''' Opens the selected row of grid Index in the modal editor, as a copy when v_blnReplicate is
    ''' True. Nothing at all happens while strActivity is "LOAD"; any other state except "NOACT"
    ''' only shows a save warning.
    ''' </summary>
    Private Sub OpenGridRow(ByVal Index As Integer, ByVal v_blnReplicate As Boolean)
        Dim strWhereClause As String = ""
        Dim obj As frmRefModal = Nothing
        Dim objItemTag As Object
        Dim grid As DataGridView = Nothing
        Dim Gitem As DataGridViewRow = Nothing
        Dim item As ListViewItem = Nothing

        '******* Code added to fix problem where when you open the reference
        'window for the second time New button is not disabled...
        If (strActivity <> "LOAD") Then
            If (strActivity = "NOACT") Then
                ' Column 13 of arrGridProp holds the DataGridView for this grid index.
                grid = arrGridProp(Index, 13)
                ' Gitem is read only after IsSelectedData returns True, so the editor needs a
                ' selected data row; otherwise the user is asked to select one.
                If IsSelectedData(grid, Gitem) Then

                    'Logic added for Multi Monitor Setups. (SCR 33430)
                    'This keeps the focus on the main form in the code below:
                    'workaround for force the focus to screen wizard when in multimon situations
                    Call LockWindowUpdate(Me.Handle)
                    obj = New frmRefModal

                    UpdateControls(True)
                    ' Unlike AddGridRow, the lock calls here are not wrapped in On Error Resume
                    ' Next.
                    Call LockWindowUpdate(IntPtr.Zero)
                    With obj
                        .MyIcon = Me.ParentForm.Icon

                        .objSWCommonDB = objSWCommonDB
                        .objQBCommonDB = objQBCommonDB
                        .intDBType = intDBType
                        .objRefCommonDB = objRefCommonDB
                        .objParent = Me
                        .Default2New = False
                        .Default2Replicate = v_blnReplicate 'SCR 26287
                        .objNewDefaults = GetNewDefaults(arrMasterGrids(Index, 6), arrMasterGrids(Index, 1), strWhereClause) 'SCR 19905 Defaults properly by including default values from the control

                        ' The selected row's Tag is the row id that tells the dialog which record
                        ' to load.
                        .SysRowID = Gitem.Tag
                        .ViewOnly = CBool(ViewOnly)
                        If Len(arrMasterGrids(Index, 10)) > 0 Then
                            strWhereClause = arrMasterGrids(Index, 10) & " AND " & strWhereClause
                        End If
                        .WhereClause = strWhereClause
                        .ExitLeft = Me.ExitLeft
                        .HelpFile = Me.HelpFile

                        .WildChar = Me.WildChar
                        .UseQueryBuilder = Me.UseQueryBuilder
                        .InitDir = Me.InitDir
                        .HideAdd = (arrGridProp(Index, 5) = "Y")
                        .HideReplicate = IIf((arrGridProp(Index, 6) = "Y") Or (arrGridProp(Index, 5) = "Y"), True, False) 'SCR 19905 Add Y check in Property array for Add
                        .HideDelete = (arrGridProp(Index, 7) = "Y")
                        .HidePrint = (arrGridProp(Index, 8) = "Y")
                        .MaxRows = Me.MaxRows
                        .UseSWFields = Me.UseSWFields
                        .QBLevelToShow = Me.QBLevelToShow
                        .SilentCount = Me.SilentCount
                        .SilentSort = Me.SilentSort
                        .StationID = Me.StationID
                        .FirstName = Me.FirstName
                        .LastName = Me.LastName
                        .MailLogonUI = Me.MailLogonUI
                        .MailPassword = Me.MailPassword
                        .MailToCol_ID = Me.MailToCol_ID
                        .MailUserName = Me.MailUserName
                        .Flags = Me.Flags
                        .CustomTabs = Me.CustomTabs
                        .TableNumber = arrMasterGrids(Index, 0)
                        .Init()
                        .ShowDialog(Me)
                        ' The row id is read back from the dialog after it closes rather than
                        ' reusing Gitem.Tag, so the row reselected below is whatever id the dialog
                        ' holds at that point.
                        objItemTag = .SysRowID

                        .MyIcon = Nothing
                        .objSWCommonDB = Nothing
                        .objRefCommonDB = Nothing
                        .objParent = Nothing
                        .objNewDefaults = Nothing
                    End With
                    obj = Nothing
                    'CODE ADDED TO RE-DISPLAY THE REFERENCE WINDOW ONCE IT IS CLOSED
                    'UNLOADING THE CHILD
                    'SCR#573
                    'Add code to scroll the view of the ListView Grid control
                    If IsSelected(Me.grdReference, item, False) = True Then
                        Scatter(item, True)
                        Call UpdateGrid(item.Tag, False)
                    End If
                    ' Reselects and scrolls to the edited row and restyles the grid; this is done
                    ' after the list view refresh above.
                    Call ResetUDFGridRow(grid, objItemTag)
                    UpdateControls(False)
                    Call ValidCol(arrGridProp(Index, 4), 3, False, 0, Nothing, False)

                    Me.Enabled = True
                Else
                    MsgBox("Please Select a Record!", MsgBoxStyle.Exclamation, "Selection Error")
                End If
            Else
                MsgBox("Please Save Before Opening a Record!", MsgBoxStyle.Exclamation, "Selection Error")
            End If
        End If
    End Sub


    ''' <summary>
    ''' Restyles r_objGrid and selects the row whose Tag equals v_varSysRowID. The grid's own Tag is
    ''' its index into arrGridProp. A grid counts as editable when column 22 is "Y", column 0 is not
    ''' "Y" and ViewOnly is off, and that choice picks the selection colours.
    ''' </summary>
    Private Sub ResetUDFGridRow(ByRef r_objGrid As DataGridView, ByVal v_varSysRowID As Object)
        Dim i As Integer 'SCR# 15125
        Dim intRows As Integer

        Dim intTabOrder As Integer

        intTabOrder = r_objGrid.Tag

        r_objGrid.SelectionMode = DataGridViewSelectionMode.FullRowSelect

        If arrGridProp(intTabOrder, 22) = "Y" AndAlso arrGridProp(intTabOrder, 0) <> "Y" AndAlso Not ViewOnly Then
            r_objGrid.DefaultCellStyle.SelectionForeColor = SystemColors.ControlText
            r_objGrid.DefaultCellStyle.SelectionBackColor = SystemColors.ActiveCaption

        Else
            r_objGrid.DefaultCellStyle.SelectionForeColor = SystemColors.ControlText
            r_objGrid.DefaultCellStyle.SelectionBackColor = SystemColors.Control
        End If

        ' The row that was selected before is recoloured first, because ClearSelection next would
        ' leave its old highlight on the row style.
        If r_objGrid.SelectedRows.Count > 0 Then
            If arrGridProp(intTabOrder, 22) = "Y" AndAlso arrGridProp(intTabOrder, 0) <> "Y" AndAlso Not ViewOnly Then
                r_objGrid.SelectedRows(0).DefaultCellStyle.BackColor = SystemColors.Window
            Else
                r_objGrid.SelectedRows(0).DefaultCellStyle.BackColor = SystemColors.Control
                r_objGrid.SelectedRows(0).DefaultCellStyle.ForeColor = SystemColors.ControlText
            End If
        End If

        r_objGrid.ClearSelection()

        With r_objGrid
            ' With zero rows intRows is -1 and the loop does not run. If no Tag matches, no row
            ' ends up selected and the scroll position stays as it was.
            intRows = .Rows.Count - 1
            For i = 0 To intRows
                ' Every matching row is selected and coloured; if several rows match, the last one
                ' is the one scrolled into view.
                If .Rows(i).Tag = v_varSysRowID Then
                    .Rows(i).Selected = True
                    If arrGridProp(intTabOrder, 22) = "Y" AndAlso arrGridProp(intTabOrder, 0) <> "Y" AndAlso Not ViewOnly Then
                        .Rows(i).DefaultCellStyle.BackColor = SystemColors.ActiveCaption
                    Else
                        .Rows(i).DefaultCellStyle.BackColor = SystemColors.Control
                        .Rows(i).DefaultCellStyle.ForeColor = SystemColors.ControlText
                    End If
                    .FirstDisplayedScrollingRowIndex = i 'SCR# 15125
                Else
                    ' Each non-matching row is reset to the window background, which removes any
                    ' earlier selection colour.
                    .Rows(i).DefaultCellStyle.BackColor = SystemColors.Window
                End If
            Next i
        End With
    End Sub

    ''' <summary>
    ''' Deletes every selected row of grid Index from the table named in arrMasterGrids(Index, 1),
    ''' matching on the key column in arrMasterGrids(Index, 7). Each row is removed from the grid
    ''' only after its DELETE succeeds.
    ''' </summary>
    Public Sub DeleteChildRow(ByVal Index As Integer)
        Dim strSQL As String
        Dim i As Integer
        Dim intRows As Integer 'SCR# 15125
        Dim bolYes As Boolean
        Dim lngTableNum As Long
        Dim strMaster, strFromId, strHasChildren, strKey As String
        Dim grdReferenceData As DataGridView
        Dim grdItem As DataGridViewRow

        '******* Code added for deleting a record already assigned to a parent.
        'Caused orphan child records due to primary key deletion prevention
        grdReferenceData = arrGridProp(Index, 13)
        grdItem = Nothing
        If IsSelectedData(grdReferenceData, grdItem) Then
            ' A grid whose delete flag is "Y" exits here before UpdateControls(True) has been
            ' called, so skipping Quit leaves nothing to undo.
            If arrGridProp(Index, 7) = "Y" Then Exit Sub

            'Logic added for Multi Monitor Setups. (SCR 33430)
            'This keeps the focus on the main form in the code below:
            'workaround for force the focus to screen wizard when in multimon situations
            Call LockWindowUpdate(Me.Handle)
            UpdateControls(True)
            Call LockWindowUpdate(IntPtr.Zero)
            If MsgBox("Do you really want to delete all selected record(s)?", MsgBoxStyle.YesNo, "Delete record(s)?") = MsgBoxResult.Yes Then
                strMaster = arrMasterGrids(Index, 1)
                lngTableNum = arrMasterGrids(Index, 0)
                strFromId = arrMasterGrids(Index, 7)
                strHasChildren = arrMasterGrids(Index, 8)

                With grdReferenceData
                    intRows = .Rows.Count - 1
                    i = 0
                    ' i only advances past rows that are not selected; after RemoveAt the next row
                    ' shifts into position i and intRows shrinks. Example with rows 0-3 and rows 1
                    ' and 2 selected: i goes to 1, row 1 is deleted, the old row 2 is now at 1 and
                    ' is deleted too, intRows becomes 1, the old row 3 at index 1 is skipped and i
                    ' becomes 2, which ends the loop.
                    Do While i <= intRows
                        If .Rows(i).Selected Then
                            'only sending  the primary key that it is submitting
                            'not worried about the child portion
                            bolYes = True
                            strKey = .Rows(i).Tag
                            ' If bolYes is False after the event, the loop stops at this row and
                            ' jumps to Quit. Rows already deleted stay deleted and no success
                            ' message is shown.
                            RaiseEvent JustBeforeDelete(lngTableNum, strFromId, strKey, bolYes, TableNumber)
                            If bolYes Then
                                ' The key value is formatted for the database type by
                                ' CommonRef.SQLSysRowIDType, using the row id type and the
                                ' has-children setting from column 8.
                                strSQL = "DELETE FROM " & strMaster & " WHERE " & strMaster & "." & strFromId & " = " &
                                    CommonRef.SQLSysRowIDType(Me.intDBType, .Rows(i).Tag, Me.strSysRowIDType, strHasChildren)
                                ' On a failed DELETE the remaining selected rows are not attempted
                                ' and the grid keeps the failed row.
                                If objSWCommonDB.ExecuteSQL(strSQL) = False Then
                                    MsgBox("Table " & strMaster & " is inaccessable! Unable to Delete!", MsgBoxStyle.Exclamation, "Deletion Error")
                                    GoTo Quit
                                Else
                                    .Rows.RemoveAt(i)
                                    intRows = intRows - 1
                                    RaiseEvent JustAfterDelete(lngTableNum, strFromId, strKey, bolYes, TableNumber)
                                End If
                            Else
                                GoTo Quit
                            End If
                        Else
                            i = i + 1
                        End If
                    Loop
                    MsgBox("Successful Deletion!", MsgBoxStyle.Exclamation, "Delete")
                    Me.Refresh()
                End With
            End If
        Else
            MsgBox("Please Select a Record!", MsgBoxStyle.Exclamation, "Selection Error")
        End If
' Reached after a normal finish, a cancel from JustBeforeDelete, a failed DELETE, the no-selection
' message or a declined confirmation, so UpdateControls(False) runs on each of these paths.
Quit:
        Call UpdateControls(False)  'SCR 57272
    End Sub

    ''' <summary>
    ''' The sender's Tag holds the grid index; it is read late-bound and converted when passed as
    ''' Index.
    ''' </summary>
    Private Sub GridNew_Click(ByVal Sender As Object, ByVal e As EventArgs)

        AddGridRow(Sender.Tag)

    End Sub

    ''' <summary>
    ''' Replicate and Open share OpenGridRow and differ only in the flag that sets Default2Replicate
    ''' on the dialog.
    ''' </summary>
    Private Sub GridReplicate_Click(ByVal Sender As Object, ByVal e As EventArgs)

        OpenGridRow(Sender.Tag, True) 'SCR 26287

    End Sub

    Private Sub GridOpen_Click(ByVal Sender As Object, ByVal e As EventArgs)

        OpenGridRow(Sender.Tag, False) 'SCR 26287

    End Sub

    Private Sub GridDelete_Click(ByVal Sender As Object, ByVal e As EventArgs)

        DeleteChildRow(Sender.Tag)

    End Sub

    Private Sub GridPrint_Click(ByVal Sender As Object, ByVal e As EventArgs)

        ' The print title joins the control's title with the grid caption from column 4, and the
        ' grid itself comes from column 13.
        Call PrintReportSubGrid(lblTitle.Text & ":  " & arrGridProp(Sender.Tag, 4), arrGridProp(Sender.Tag, 13), True)

    End Sub

    ''' <summary>
    ''' Prints a DataGridView. If the print dialog is cancelled, the method exits before
    ''' MyPrintDocument is changed. bolPrintChild is not read here.
    ''' </summary>
    Private Sub PrintReportSubGrid(ByVal txtTitle As String, ByVal flxGrid As DataGridView, ByVal bolPrintChild As Boolean)
        '-- PrintReport occures when print task button is pressed
  
        Dim objPrinterDlg As PrintDialog

        ' This variable is used to determine is it is a List View or a grid
        'True means it is a list view and False means it is not
        m_blnListView = False

        objPrinterDlg = New PrintDialog
        With objPrinterDlg
            .AllowCurrentPage = False
            .AllowPrintToFile = False
            .AllowSelection = False
            .AllowSomePages = False
            .PrintToFile = False
            .ShowHelp = False
            .ShowNetwork = False
            .PrinterSettings.Copies = 1
            .PrinterSettings.DefaultPageSettings.Landscape = False
            Dim psCustomPaperSize As New Printing.PaperSize("Custom Paper size", 0, 0)
            .PrinterSettings.DefaultPageSettings.PaperSize = psCustomPaperSize

            .PrinterSettings.DefaultPageSettings.PaperSize.PaperName = "Letter"
            .UseEXDialog = True

            ' Any result other than OK ends the print without touching the document settings.
            If .ShowDialog() <> DialogResult.OK Then Exit Sub
        End With

        MyPrintDocument.DocumentName = txtTitle
        ' The document takes the printer and page settings chosen in the dialog, then gets 40-unit
        ' margins on every side; PrintDocument margins are in hundredths of an inch, so 40 is 0.4
        ' inch.
        MyPrintDocument.PrinterSettings = objPrinterDlg.PrinterSettings
        MyPrintDocument.DefaultPageSettings = objPrinterDlg.PrinterSettings.DefaultPageSettings
        MyPrintDocument.DefaultPageSettings.Margins = New Printing.Margins(40, 40, 40, 40)

        ' The grid printer is built only after the document's settings are final, because it is
        ' given MyPrintDocument itself, and it is kept in a field rather than a local.
        MyDataGridViewPrinter = New DataGridViewPrinter(flxGrid, MyPrintDocument, False, True, txtTitle, New System.Drawing.Font("Tahoma", 18, FontStyle.Bold, GraphicsUnit.Point), Color.Black, True)

        MyPrintDocument.Print()

    End Sub


    ''' <summary>
    ''' Same print flow as PrintReportSubGrid, but for a ListView: it sets m_blnListView to True and
    ''' builds a ListViewPrinter instead.
    ''' </summary>
    Private Sub PrintReportGrid(ByVal txtTitle As String, ByVal flxGrid As ListView, ByVal bolPrintChild As Boolean)
        '-- PrintReport occures when print task button is pressed


        Dim objPrinterDlg As PrintDialog

        ' This variable is used to determine is it is a List View or a grid
        'True means it is a list view and False means it is not
        m_blnListView = True

        objPrinterDlg = New PrintDialog
        With objPrinterDlg
            .AllowCurrentPage = False
            .AllowPrintToFile = False
            .AllowSelection = False
            .AllowSomePages = False
            .PrintToFile = False
            .ShowHelp = False
            .ShowNetwork = False
            .PrinterSettings.Copies = 1
            .PrinterSettings.DefaultPageSettings.Landscape = False
            Dim psCustomPaperSize As New Printing.PaperSize("Custom Paper size", 0, 0)
            .PrinterSettings.DefaultPageSettings.PaperSize = psCustomPaperSize

            .PrinterSettings.DefaultPageSettings.PaperSize.PaperName = "Letter"
            .UseEXDialog = True

            If .ShowDialog() <> DialogResult.OK Then Exit Sub
        End With

        MyPrintDocument.DocumentName = txtTitle
        MyPrintDocument.PrinterSettings = objPrinterDlg.PrinterSettings
        MyPrintDocument.DefaultPageSettings = objPrinterDlg.PrinterSettings.DefaultPageSettings
        MyPrintDocument.DefaultPageSettings.Margins = New Printing.Margins(40, 40, 40, 40)

        MyListViewPrinter = New ListViewPrinter(flxGrid, MyPrintDocument, False, True, txtTitle, New System.Drawing.Font("Tahoma", 18, FontStyle.Bold, GraphicsUnit.Point), Color.Black, True)

        MyPrintDocument.Print()

    End Sub

    ''' <summary>
    ''' Declared WithEvents so this class can handle its printing events. Both print methods reuse
    ''' this one document and overwrite its name, settings and margins on each call.
    ''' </summary>
    Private WithEvents MyPrintDocument As Printing.PrintDocument
End Class
