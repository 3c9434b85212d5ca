' Provides a query-building user control: a tree of available fields on the left, and on the right
' a display-field grid and a filter grid. Each grid is mirrored by a collection (colSelect,
' colWhere) whose 1-based item n belongs to grid row n-1, and every add, remove, reorder or
' restore keeps the two in step. The host sets the public fields and then calls Init, which lays
' out the split panes, builds the grid columns and loads the field tree into objQBFields. Fields
' enter the grids by double-click or drag and are edited through dialog forms. ValidSQL checks the
' criteria before CommonQuery turns the collections into SQL, which is then run, exported, shown,
' or returned to the host through SQLWhere and CommandExit. In search-only mode only the filter
' grid is shown.
Imports VALROTIA_Lookup
Imports CommonDBLayer

Public Class ctlQueryBuilder
    Private Const pACCESS As Integer = 0
    Private Const pORACLE As Integer = 1
    Private Const pSQLSERVER As Integer = 2
    ''' <summary>
    ''' Database type code. It is passed unchanged to every CommonQuery save and SQL-building call
    ''' and to the export and filter forms.
    ''' </summary>
    Public intDBType As Integer
    ''' <summary>
    ''' Three connections with separate roles. objSWCommonDB runs the data queries and goes to the
    ''' export, result and filter forms. objRefCommonDB supplies field metadata to BuildQBFields,
    ''' the combo lookup and SQL building. objQBCommonDB loads and saves query properties and
    ''' definitions.
    ''' </summary>
    Public objSWCommonDB As clsCommonDBLayer
    Public objRefCommonDB As clsCommonDBLayer
    Public objQBCommonDB As clsCommonDBLayer
    ''' <summary>
    ''' Identifies the base table. Every CommonQuery call and every child form receives it.
    ''' </summary>
    Public TableNumber As Long
    ''' <summary>
    ''' Set only through the QueryID property, together with m_lngQueryRowID. Both are handed to the
    ''' save dialog. A row ID of 0 keeps the ID out of the parent title.
    ''' </summary>
    Private m_strQueryID As String = ""
    Private m_lngQueryRowID As Long = 0
    ''' <summary>
    ''' When True, Init hides the display grid and several toolbar buttons, a tree double-click adds
    ''' a filter instead of a display field, and ValidSQL skips the display-field check.
    ''' </summary>
    Public SearchOnly As Boolean
    Public SearchOnlyAndHideApplyFilter As Boolean
    ''' <summary>
    ''' SQLFrom is passed into BuildSQLString by BuildSearchSQL and cmdSQL. SQLWhere is written only
    ''' by BuildSearchSQL, just before it raises CommandExit.
    ''' </summary>
    Public SQLFrom As String
    Public SQLWhere As String
    Public LevelToShow As CommonQuery.LevelType
    ''' <summary>
    ''' Passed to BuildQBFields, BuildSearchSQL and the filter form. RunQuery and cmdSQL always pass
    ''' False to BuildSQLString instead.
    ''' </summary>
    Public CrystalReportsFormatted As Boolean
    ''' <summary>
    ''' CommandExit is raised by the Exit button and by a successful BuildSearchSQL. FillParentTitle
    ''' is raised by Init and by every QueryID assignment.
    ''' </summary>
    Public Event CommandExit()
    Public Event FillParentTitle(ByVal v_strTitle As String)
    Public HelpFile As String
    Public QBContextID As Long
    Public DefaultToTabOrder As Boolean
    ''' <summary>
    ''' Base where text. It is copied into a local before each BuildSQLString call, so this field
    ''' keeps the value the host set. BuildSearchSQL publishes the local, as the call leaves it,
    ''' through SQLWhere.
    ''' </summary>
    Public WhereClause As String
    ''' <summary>
    ''' MaxRows, WildChar and Flags go to the filter form. Flags is also passed to SaveSelect.
    ''' </summary>
    Public MaxRows As Long
    Public WildChar As String
    Public Flags As String
    Public CustomHiddenFlags As String
    Public UseWhereForJoins As Boolean ' for CR reports, want NOT to use where for Join.
    ''' <summary>
    ''' Field metadata built by CommonQuery.BuildQBFields while it fills treeFields. It is looked up
    ''' both by a tree node's Tag and by the FieldID kept in each colSelect and colWhere item. Init
    ''' and both sort buttons replace it.
    ''' </summary>
    Private objQBFields As Collection
    ''' <summary>
    ''' Query properties loaded by LoadProperties: row 0 in Init and NewQuery, the saved row in
    ''' RestoreSelect. They are handed to SaveSelect and frmQuery.
    ''' </summary>
    Private m_arsQBProperties As Arrayset
    ''' <summary>
    ''' Set True by every edit. NewQuery, RestoreSelect, RestoreWhere, SelectSave and WhereSave
    ''' clear it. OK2Exit prompts to save only while it is True.
    ''' </summary>
    Private m_blnModified As Boolean
    ''' <summary>
    ''' Splitters: spVSet divides the tree from picRight, and spHSet divides the display grid from
    ''' the filter grid inside picRight.
    ''' </summary>
    Private spVSet As New VSplit
    Private spHSet As New HSplit
    ''' <summary>
    ''' Column indexes that must match the order in which SetupFlexGrids adds columns. Display grid:
    ''' name 0, title 1. Filter grid: begin-group 0, field 1, condition 2, value 3, link 4,
    ''' end-group 5, and pFLXFILTERMAXCOLS is that count of six.
    ''' </summary>
    Private Const pFLXSELECTFIELDNAME As Integer = 0
    Private Const pFLXSELECTTITLE As Integer = 1
    Private Const pFLXFILTERBEGINGROUP As Integer = 0
    Private Const pFLXFILTERFIELDNAME As Integer = 1
    Private Const pFLXFILTEROPERATION As Integer = 2
    Private Const pFLXFILTERVALUE As Integer = 3
    Private Const pFLXFILTEROPERATOR As Integer = 4
    Private Const pFLXFILTERENDGROUP As Integer = 5
    Private Const pFLXFILTERMAXCOLS As Integer = 6
    ''' <summary>
    ''' Name of the last control to get focus, set by the GotFocus handlers. DisplayProperties and
    ''' RemoveRow use it to decide which grid the Properties and Delete buttons act on.
    ''' </summary>
    Private pstrLastGridName As String
    ''' <summary>
    ''' Item n of each collection pairs with grid row n-1. This is why removals use Index + 1 and
    ''' validation selects row n-1.
    ''' </summary>
    Private colWhere As New Collection
    Private colSelect As New Collection

    ''' <summary>
    ''' Mouse-down point of the current press. The value 0 means no press is pending, and the
    ''' MouseMove handlers only start a drag while both coordinates are above 0.
    ''' </summary>
    Private pintLastX As Integer
    Private pintLastY As Integer
    Private pbolDragging As Boolean
    ''' <summary>
    ''' The control a drag started from. The DragEnter and DragDrop handlers compare its Name to
    ''' decide whether to accept the drop, and every MouseUp handler clears it.
    ''' </summary>
    Private m_objDraggedControl As Object
    ''' <summary>
    ''' Set by Init to the mode's title. It is used as the message-box caption and as the base of
    ''' the parent title.
    ''' </summary>
    Private m_strTitle As String = ""

    ''' <summary>
    ''' Default property indexed by the saved row ID, but only the setter uses the index; the getter
    ''' returns the stored ID. For example, setting row 12 to "Sales" raises the title "Query
    ''' Builder (Sales)", while cmdNew's QueryID(0&amp;) = "" raises just "Query Builder".
    ''' </summary>
    Default Public Property QueryID(ByVal v_lngQueryRowID As Long) As String
        Get
            QueryID = m_strQueryID
        End Get
        Set(ByVal value As String)
            m_strQueryID = value
            m_lngQueryRowID = v_lngQueryRowID
            RaiseEvent FillParentTitle(m_strTitle & IIf(m_lngQueryRowID > 0, " (" & m_strQueryID & ")", ""))
        End Set
    End Property

    ''' <summary>
    ''' Appends the tree's selected field to the display grid and a matching clsSelect to colSelect
    ''' at the same position. The node must be selected before the call. Only nodes whose Tag gives
    ''' NC(...) &gt;= 0 add anything.
    ''' </summary>
    Private Sub Add2Select()
        ' initial a node from left treeview to the grid
        Dim v_objSelect As New clsSelect
        Dim v_objField As clsQBField
        Dim v_tlnmSelectedRow As System.Windows.Forms.DataGridViewRow

        If NC(treeFields.SelectedNode.Tag) >= 0 Then
            v_objField = objQBFields.Item(treeFields.SelectedNode.Tag)
            v_tlnmSelectedRow = New System.Windows.Forms.DataGridViewRow()
            v_tlnmSelectedRow.Height = 17

            v_tlnmSelectedRow.CreateCells(flxSelect)
            v_tlnmSelectedRow.DefaultCellStyle.BackColor = System.Drawing.SystemColors.Window
            ' Both cells start as the field description. mnuDisplayProperties later changes the
            ' title.
            v_tlnmSelectedRow.Cells(pFLXSELECTFIELDNAME).Value = CC(v_objField.FieldDesc)
            v_tlnmSelectedRow.Cells(pFLXSELECTTITLE).Value = CC(v_objField.FieldDesc)
            v_tlnmSelectedRow.Tag = treeFields.SelectedNode.Tag

            flxSelect.Rows.Add(v_tlnmSelectedRow)

            v_objSelect.FieldID = treeFields.SelectedNode.Tag
            v_objSelect.Title = CC(v_objField.FieldDesc)
            ' The item keeps the node text as FieldName. When MoveSelect, RestoreSelect or
            ' RunQuery redraw the grid, the name column shows this text rather than the
            ' description shown here.
            v_objSelect.FieldName = treeFields.SelectedNode.Text
            v_objSelect.FieldType = CC(v_objField.FieldType)
            ' Counted after the add, so it is the new row's 0-based index when the grid holds only
            ' data rows. For example, the third field gives 3 - 1 = 2, the same numbering
            ' MoveSelect assigns.
            v_objSelect.FieldOrder = flxSelect.Rows.Count - 1 '0 based ?
            colSelect.Add(v_objSelect)
            m_blnModified = True
            ' Clears any selection left by the add. Properties, Remove and the move buttons act on
            ' SelectedRows(0), so they then act only on a row the user picks.
            If flxSelect.SelectedRows.Count > 0 Then
                flxSelect.SelectedRows(0).Selected = False
            End If
        End If
    End Sub


    ''' <summary>
    ''' Returns True when the host may close, which happens only when nothing was modified or the
    ''' user answers No. Yes runs SaveQuery, which validates and then shows the save dialog, and
    ''' still returns False, as Cancel does.
    ''' </summary>
    Public Function OK2Exit() As Boolean
        ' if there is a change in query, prompt to save
        OK2Exit = True
        If m_blnModified Then
            Select Case MsgBox("Do you wish to save your changes?", vbYesNoCancel, m_strTitle)
                Case vbYes
                    SaveQuery()
                    OK2Exit = False
                Case vbCancel
                    OK2Exit = False
            End Select
        End If
    End Function

    ''' <summary>
    ''' Appends the tree's selected field to the filter grid and a matching clsWhere to colWhere at
    ''' the same position. Condition, value and link stay blank until mnuFilterProperties fills
    ''' them, and ValidSQL rejects a blank condition.
    ''' </summary>
    Private Sub Add2Where()
        ' initial a node from left treeview to the grid

        Dim v_objWhere As New clsWhere
        Dim v_objField As clsQBField
        Dim v_tlnmSelectedRow As System.Windows.Forms.DataGridViewRow
        Dim v_flxWhere As System.Windows.Forms.DataGridView


        If NC(treeFields.SelectedNode.Tag) >= 0 Then
            v_objField = objQBFields.Item(treeFields.SelectedNode.Tag)

            v_flxWhere = flxWhere
            v_tlnmSelectedRow = New System.Windows.Forms.DataGridViewRow()
            v_tlnmSelectedRow.Height = 17
            v_tlnmSelectedRow.CreateCells(flxWhere)
            v_tlnmSelectedRow.DefaultCellStyle.BackColor = System.Drawing.SystemColors.Window
            v_tlnmSelectedRow.Cells(pFLXFILTERFIELDNAME).Value = CC(v_objField.FieldDesc)
            v_tlnmSelectedRow.Tag = treeFields.SelectedNode.Tag
            flxWhere.Rows.Add(v_tlnmSelectedRow)
            v_objWhere.FieldID = treeFields.SelectedNode.Tag
            v_objWhere.FieldName = CC(v_objField.FieldDesc)
            ' Normalised to "Y" or "N": any value other than "Y", including an empty one, becomes
            ' "N".
            v_objWhere.CheckType = IIf(CC(v_objField.CheckType) = "Y", "Y", "N") ' Y for boolean
            v_objWhere.FieldType = CC(v_objField.FieldType)
            colWhere.Add(v_objWhere)
            m_blnModified = True
            If flxWhere.SelectedRows.Count > 0 Then
                flxWhere.SelectedRows(0).Selected = False
            End If
        End If

    End Sub

    ''' <summary>
    ''' The apply path for search mode, since Init shows cmdSaveExit only there. It validates,
    ''' builds the SQL using SQLFrom, the configured CrystalReportsFormatted and a copy of
    ''' WhereClause, stores that copy in SQLWhere and raises CommandExit. When validation fails,
    ''' SQLWhere is left as it was and no event is raised.
    ''' </summary>
    Public Sub BuildSearchSQL()
        If ValidSQL() Then
            Dim v_strWhere As String

            v_strWhere = WhereClause
            CommonQuery.BuildSQLString(intDBType, objRefCommonDB, TableNumber, colSelect, colWhere, objQBFields, "", SQLFrom, v_strWhere, CrystalReportsFormatted, "", UseWhereForJoins)
            SQLWhere = v_strWhere

            RaiseEvent CommandExit()
        End If
    End Sub

    ''' <summary>
    ''' Validates, then gives the export form the connections, field metadata, both criteria
    ''' collections and the join and where settings, and shows it modally.
    ''' </summary>
    Private Sub DumpFile()
        If ValidSQL() Then
            ' BUG   65343  bug -  Use the frmFileOutput for export display columns, not just
            Dim v_frmFileOutput As New frmFileOutput

            v_frmFileOutput.objSWCommonDB = objSWCommonDB
            v_frmFileOutput.objRefCommonDB = objRefCommonDB
            v_frmFileOutput.objQBFields = objQBFields
            v_frmFileOutput.TableNumber = TableNumber
            v_frmFileOutput.colSelect = colSelect
            v_frmFileOutput.colWhere = colWhere
            v_frmFileOutput.WhereClause = WhereClause
            v_frmFileOutput.UseWhereForJoins = UseWhereForJoins
            v_frmFileOutput.intDBType = intDBType   '14521 added
            v_frmFileOutput.ShowDialog()
        End If
    End Sub

    ''' <summary>
    ''' Swaps the row at 0-based v_intRow with its neighbour by rebuilding colSelect, then redraws
    ''' the grid and renumbers FieldOrder. A downward move pairs items v_intRow+1 and v_intRow+2; an
    ''' upward move pairs items v_intRow and v_intRow+1. For example, with A B C D, moving row 1
    ''' down matches at index 2: C then B are added and index 3 is skipped, giving A C B D. Moving
    ''' row 2 up gives the same result.
    ''' </summary>
    Private Sub MoveSelect(ByVal v_intRow As Integer, ByVal v_blnMoveUp As Boolean)
        ' invoked by the toolbar buttons to reorder select collection and grid, for subsequent Crystal use
        Dim v_colSelect As New Collection
        Dim v_tlnmSelectedRow As System.Windows.Forms.DataGridViewRow
        Dim v_intIndex As Integer
        Dim v_intOffset As Integer
        ' These guards keep the loop and the final reselect in range. Otherwise moving the last
        ' row down would read colSelect.Item(Count + 1), and moving row 0 up would try to select
        ' row -1.
        If (v_intRow = 0 And v_blnMoveUp) Then Exit Sub
        If (v_intRow = flxSelect.Rows.Count - 1 And Not v_blnMoveUp) Then Exit Sub

        ' Captured before Rows.Clear, which discards the selection. It is used below to reselect
        ' the moved field.
        v_intOffset = flxSelect.SelectedRows(0).Index

        For v_intIndex = 1 To colSelect.Count
            If (v_intIndex = v_intRow + 1 And Not v_blnMoveUp) Or (v_intIndex = v_intRow And v_blnMoveUp) Then
                v_colSelect.Add(colSelect.Item(v_intIndex + 1))
                v_colSelect.Add(colSelect.Item(v_intIndex))
                ' Advancing the counter skips the partner item that has just been added, so it is
                ' not copied twice.
                v_intIndex = v_intIndex + 1
            Else
                v_colSelect.Add(colSelect.Item(v_intIndex))
            End If
        Next v_intIndex

        ' The rebuilt collection replaces colSelect, so the redraw below reads the new order.
        colSelect = New Collection
        colSelect = v_colSelect
        v_colSelect = Nothing

        flxSelect.Rows.Clear()
        For v_intIndex = 1 To colSelect.Count
            v_tlnmSelectedRow = New System.Windows.Forms.DataGridViewRow()
            v_tlnmSelectedRow.Height = 17
            v_tlnmSelectedRow.CreateCells(flxSelect)
            v_tlnmSelectedRow.DefaultCellStyle.BackColor = System.Drawing.SystemColors.Window
            v_tlnmSelectedRow.Cells(pFLXSELECTFIELDNAME).Value = colSelect.Item(v_intIndex).FieldName
            v_tlnmSelectedRow.Cells(pFLXSELECTTITLE).Value = colSelect.Item(v_intIndex).Title
            v_tlnmSelectedRow.Tag = colSelect.Item(v_intIndex).FieldID
            flxSelect.Rows.Add(v_tlnmSelectedRow)
            ' Renumbers every item 0-based to match its new row.
            colSelect.Item(v_intIndex).FieldOrder = v_intIndex - 1
        Next v_intIndex

        ' Selects the field at its new position, so repeated clicks keep moving the same field.
        flxSelect.Rows(v_intOffset + IIf(v_blnMoveUp, -1, 1)).Selected = True
        m_blnModified = True

    End Sub

    ''' <summary>
    ''' Clears both grids and collections, reloads the default properties (row 0) and resets the
    ''' modified flag. The user is asked first only when the display grid has more than one row;
    ''' with zero or one row everything is cleared without a prompt.
    ''' </summary>
    Private Sub NewQuery()
        Dim v_intIndex As Integer
        Dim v_blnOK2Clear As Boolean

        v_blnOK2Clear = True
        If flxSelect.Rows.Count > 1 Then

            v_blnOK2Clear = (MsgBox("Clear Current Fields?", vbYesNo + vbQuestion, IIf(SearchOnly, "Advanced Search", m_strTitle)) = vbYes)

        End If
        If v_blnOK2Clear Then
            flxSelect.Rows.Clear()
            ' Count is evaluated once when the For loop starts, so removing item 1 that many times
            ' empties the collection even though it shrinks on each pass.
            For v_intIndex = 1 To colSelect.Count
                colSelect.Remove(1)
            Next v_intIndex
            flxWhere.Rows.Clear()
            For v_intIndex = 1 To colWhere.Count
                colWhere.Remove(1)
            Next v_intIndex

            CommonQuery.LoadProperties(objQBCommonDB, m_arsQBProperties, 0, TableNumber)
            m_blnModified = False
        End If
    End Sub

    ''' <summary>
    ''' Shows the open-query dialog modally, giving it this control as QBParent along with the query
    ''' connection, table and search mode.
    ''' </summary>
    Private Sub OpenQuery()
        Dim v_frmOpenQuery As New frmOpenQuery
        v_frmOpenQuery.objQBCommonDB = objQBCommonDB
        v_frmOpenQuery.QBParent = Me
        v_frmOpenQuery.TableNumber = TableNumber
        v_frmOpenQuery.SearchOnly = SearchOnly
        v_frmOpenQuery.ShowDialog()
    End Sub

    ''' <summary>
    ''' Loads the saved properties and display fields for the given row into m_arsQBProperties and
    ''' colSelect, then redraws the grid from colSelect so rows and items line up. Properties are
    ''' reloaded only here; RestoreWhere does not load them.
    ''' </summary>
    Public Sub RestoreSelect(ByVal v_lngQBProp_RowID As Long)
        ' from saved query, populate display selections into grid
        CommonQuery.LoadProperties(objQBCommonDB, m_arsQBProperties, v_lngQBProp_RowID, TableNumber)
        CommonQuery.RestSelect(objQBCommonDB, intDBType, objQBFields, colSelect, v_lngQBProp_RowID, TableNumber, SearchOnly)
        Dim v_intIndex As Integer
        Dim v_objSelect As clsSelect
        Dim v_tlnmSelectedRow As System.Windows.Forms.DataGridViewRow

        flxSelect.Rows.Clear()

        For v_intIndex = 1 To colSelect.Count
            v_objSelect = colSelect.Item(v_intIndex)
            v_tlnmSelectedRow = New System.Windows.Forms.DataGridViewRow()
            v_tlnmSelectedRow.Height = 17
            v_tlnmSelectedRow.CreateCells(flxSelect)
            v_tlnmSelectedRow.DefaultCellStyle.BackColor = System.Drawing.SystemColors.Window
            v_tlnmSelectedRow.Cells(pFLXSELECTFIELDNAME).Value = v_objSelect.FieldName
            v_tlnmSelectedRow.Cells(pFLXSELECTTITLE).Value = v_objSelect.Title
            v_tlnmSelectedRow.Tag = v_objSelect.FieldID
            flxSelect.Rows.Add(v_tlnmSelectedRow)
        Next v_intIndex

        m_blnModified = False


    End Sub
    ''' <summary>
    ''' Loads the saved filters for the given row into colWhere and redraws the filter grid from it.
    ''' This formatting matches what mnuFilterProperties writes after an edit, so a change to either
    ''' needs the same change in the other.
    ''' </summary>
    Public Sub RestoreWhere(ByVal v_lngQBProp_RowID As Long)
        ' from saved query, populate filter criteria into grid
        CommonQuery.RestWhere(objQBCommonDB, objQBFields, colWhere, v_lngQBProp_RowID, TableNumber, SearchOnly)
        Dim v_intIndex As Integer
        Dim v_objWhere As clsWhere
        Dim v_tlnmSelectedRow As System.Windows.Forms.DataGridViewRow

        flxWhere.Rows.Clear()

        For v_intIndex = 1 To colWhere.Count
            v_objWhere = colWhere.Item(v_intIndex)
            v_tlnmSelectedRow = New System.Windows.Forms.DataGridViewRow()
            v_tlnmSelectedRow.Height = 17
            v_tlnmSelectedRow.CreateCells(flxWhere)
            v_tlnmSelectedRow.DefaultCellStyle.BackColor = System.Drawing.SystemColors.Window
            v_tlnmSelectedRow.Cells(pFLXFILTERFIELDNAME).Value = v_objWhere.FieldName
            v_tlnmSelectedRow.Cells(pFLXFILTEROPERATION).Value = v_objWhere.Operation
            v_tlnmSelectedRow.Cells(pFLXFILTEROPERATOR).Value = v_objWhere.Operator_
            ' Date fields show their value in the short date format. Other types show the value as
            ' stored.
            If v_objWhere.FieldType = "D" Then
                v_tlnmSelectedRow.Cells(pFLXFILTERVALUE).Value = Format(v_objWhere.Value, "Short Date")
            Else
                v_tlnmSelectedRow.Cells(pFLXFILTERVALUE).Value = v_objWhere.Value
            End If
            ' Groups are shown only as "(" and ")" in the narrow B and E columns. The flags
            ' themselves stay in colWhere.
            v_tlnmSelectedRow.Cells(pFLXFILTERBEGINGROUP).Value = IIf(v_objWhere.BeginGroup, "(", "")
            v_tlnmSelectedRow.Cells(pFLXFILTERENDGROUP).Value = IIf(v_objWhere.EndGroup, ")", "")
            ' A relative date replaces the value written above. For example, DateType "M" with
            ' value 3 shows "Month(3)", and any type other than Y, M or D with value 7 shows
            ' "Now() + 7".
            If v_objWhere.CurrDatePlus Then
                Select Case v_objWhere.DateType
                    Case "Y"
                        v_tlnmSelectedRow.Cells(pFLXFILTERVALUE).Value = "Year(" & v_objWhere.Value & ")"
                    Case "M"
                        v_tlnmSelectedRow.Cells(pFLXFILTERVALUE).Value = "Month(" & v_objWhere.Value & ")"
                    Case "D"
                        v_tlnmSelectedRow.Cells(pFLXFILTERVALUE).Value = "Day(" & v_objWhere.Value & ")"
                    Case Else
                        v_tlnmSelectedRow.Cells(pFLXFILTERVALUE).Value = "Now() + " & v_objWhere.Value
                End Select
            End If
            v_tlnmSelectedRow.Tag = v_objWhere.FieldID
            flxWhere.Rows.Add(v_tlnmSelectedRow)

        Next v_intIndex

        m_blnModified = False

    End Sub

    ''' <summary>
    ''' Validates, then shows the save dialog modally with this control as QBParent and the current
    ''' query ID and row ID. Row ID 0 is passed for a query that has not been saved yet.
    ''' </summary>
    Private Sub SaveQuery()
        If ValidSQL() Then
            Dim v_frmSaveQuery As New frmSaveQuery
            v_frmSaveQuery.objQBCommonDB = objQBCommonDB
            v_frmSaveQuery.QBParent = Me
            v_frmSaveQuery.SearchOnly = SearchOnly
            v_frmSaveQuery.QueryID = m_strQueryID
            v_frmSaveQuery.QueryRowID = m_lngQueryRowID
            v_frmSaveQuery.TableNumber = TableNumber
            v_frmSaveQuery.ShowDialog()

        End If
    End Sub

    ''' <summary>
    ''' Disables the control and validates, then runs two statements on objSWCommonDB. The first is
    ''' v_ssSQLStatement, which starts empty and is passed to BuildSQLString; its first cell is
    ''' treated as a record count. The second is the select BuildSQLString returns, and its result
    ''' is shown modally in frmQuery. Every path ends at RunQueryExit, which hides the status panel
    ''' and re-enables the control.
    ''' </summary>
    Private Sub RunQuery()
        Dim v_arrData As Object

        Dim v_frmQuery As frmQuery
        Dim v_strSelectString As String
        Dim v_strWhere As String
        Dim v_tlnmSelectedRow As System.Windows.Forms.DataGridViewRow
        Dim v_intIndex As Integer
        Dim v_ssSQLStatement As String = ""
        Dim v_objSelect As clsSelect

        v_arrData = Nothing
        ' DoEvents lets the disabled state repaint before the queries block the UI thread.
        Me.Enabled = False
        Application.DoEvents()
        If ValidSQL() Then
            ' Centres the status panel. For example, a control height of 400 and a panel height of
            ' 60 put its top at 170.
            fraStatus.Top = (Me.Height() / 2) - (fraStatus.Height / 2)
            fraStatus.Left = (Me.Width() / 2) - (fraStatus.Width / 2)
            lblStatus.Text = "Retrieving Data..."
            fraStatus.Visible = True
            Application.DoEvents()
            v_strWhere = WhereClause
            v_strSelectString = CommonQuery.BuildSQLString(intDBType, objRefCommonDB, TableNumber, colSelect, colWhere, objQBFields, v_ssSQLStatement, "", v_strWhere, False, "", UseWhereForJoins)

            If objSWCommonDB.OpenSQL(v_ssSQLStatement, v_arrData, Nothing, False) Then
                If Not IsNothing(v_arrData) Then
                    ' A count above 200, for example 350, produces "There are 350 Records to
                    ' Retrieve!  Continue??". Answering No skips the fetch and goes straight to
                    ' cleanup.
                    If v_arrData(0, 0) > 200 Then
                        Dim v_strMsg As String

                        v_strMsg = "There are " & v_arrData(0, 0) & " Records to Retrieve!  Continue??"

                        If MsgBox(v_strMsg, vbYesNo Or vbCritical Or vbQuestion, m_strTitle) = vbNo Then GoTo RunQueryExit
                    End If
                End If


                ' Resume-next error handling covers only the main fetch. It is switched off again
                ' in both branches, so later errors in this method are not swallowed.
                On Error Resume Next
                If objSWCommonDB.OpenSQL(v_strSelectString, v_arrData, Nothing, False) Then
                    On Error GoTo 0

                    lblStatus.Text = "Building Grid..."
                    Application.DoEvents()
                    v_frmQuery = New frmQuery
                    v_frmQuery.TableNumber = TableNumber
                    v_frmQuery.objSWCommonDB = objSWCommonDB
                    v_frmQuery.arrData = v_arrData
                    v_frmQuery.colSelect = colSelect
                    v_frmQuery.m_arsQBProperties = m_arsQBProperties

                    v_frmQuery.ShowDialog()
                    fraStatus.Visible = False
                    Application.DoEvents()

                    ' After the result form closes, the display grid is redrawn from colSelect, so
                    ' it shows each item's FieldName and Title as colSelect now holds them.
                    flxSelect.Rows.Clear()
                    For v_intIndex = 1 To colSelect.Count
                        v_objSelect = colSelect.Item(v_intIndex)
                        v_tlnmSelectedRow = New System.Windows.Forms.DataGridViewRow()
                        v_tlnmSelectedRow.Height = 17
                        v_tlnmSelectedRow.CreateCells(flxSelect)
                        v_tlnmSelectedRow.DefaultCellStyle.BackColor = System.Drawing.SystemColors.Window
                        v_tlnmSelectedRow.Cells(pFLXSELECTFIELDNAME).Value = v_objSelect.FieldName
                        v_tlnmSelectedRow.Cells(pFLXSELECTTITLE).Value = v_objSelect.Title
                        v_tlnmSelectedRow.Tag = v_objSelect.FieldID
                        flxSelect.Rows.Add(v_tlnmSelectedRow)
                    Next v_intIndex

                Else
                    MsgBox(Err.Description)
                    On Error GoTo 0
                End If
            End If
        End If
RunQueryExit:
        fraStatus.Visible = False
        Me.Enabled = True
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Saves the display fields and properties under key cKey through CommonQuery.SaveSelect, then
    ''' clears the modified flag. The ByRef row ID goes straight to SaveSelect, so any value written
    ''' back to it reaches this method's caller.
    ''' </summary>
    Public Sub SelectSave(ByVal cKey As String, ByRef r_blnQBProp_RowID As Long)
        CommonQuery.SaveSelect(objQBCommonDB, intDBType, m_arsQBProperties, objQBFields, colSelect, cKey, r_blnQBProp_RowID, TableNumber, Flags, SearchOnly)
        m_blnModified = False
    End Sub

    ''' <summary>
    ''' Rebuilds both grids' columns from scratch, in the order the pFLX constants index. Reordering
    ''' columns here means renumbering those constants.
    ''' </summary>
    Private Sub SetupFlexGrids()

        With flxSelect
            .Columns.Clear()
            .Rows.Clear()
            .RowHeadersWidth = 7

            Dim DataGridViewColumn1 As New System.Windows.Forms.DataGridViewColumn()
            DataGridViewColumn1.HeaderText = "Display Field Name"
            DataGridViewColumn1.Width = 167
            DataGridViewColumn1.CellTemplate = New System.Windows.Forms.DataGridViewTextBoxCell()
            .Columns.Add(DataGridViewColumn1)

            Dim DataGridViewColumn2 As New System.Windows.Forms.DataGridViewColumn()
            DataGridViewColumn2.HeaderText = "Column Title"
            DataGridViewColumn2.Width = 167
            DataGridViewColumn2.CellTemplate = New System.Windows.Forms.DataGridViewTextBoxCell()
            .Columns.Add(DataGridViewColumn2)

        End With


        With flxWhere
            .Columns.Clear()
            .Rows.Clear()
            .RowHeadersWidth = 7

            Dim DataGridViewColumn3 As New System.Windows.Forms.DataGridViewColumn()
            DataGridViewColumn3.HeaderText = "B"
            DataGridViewColumn3.Width = 13
            DataGridViewColumn3.CellTemplate = New System.Windows.Forms.DataGridViewTextBoxCell()
            .Columns.Add(DataGridViewColumn3)

            Dim DataGridViewColumn4 As New System.Windows.Forms.DataGridViewColumn()
            DataGridViewColumn4.HeaderText = "Filter Field Name"
            DataGridViewColumn4.Width = 167
            DataGridViewColumn4.CellTemplate = New System.Windows.Forms.DataGridViewTextBoxCell()
            .Columns.Add(DataGridViewColumn4)

            Dim DataGridViewColumn5 As New System.Windows.Forms.DataGridViewColumn()
            DataGridViewColumn5.HeaderText = "Condition"
            DataGridViewColumn5.Width = 51
            DataGridViewColumn5.CellTemplate = New System.Windows.Forms.DataGridViewTextBoxCell()
            .Columns.Add(DataGridViewColumn5)

            Dim DataGridViewColumn6 As New System.Windows.Forms.DataGridViewColumn()
            DataGridViewColumn6.HeaderText = "Value"
            DataGridViewColumn6.Width = 133
            DataGridViewColumn6.CellTemplate = New System.Windows.Forms.DataGridViewTextBoxCell()
            .Columns.Add(DataGridViewColumn6)

            Dim DataGridViewColumn7 As New System.Windows.Forms.DataGridViewColumn()
            DataGridViewColumn7.HeaderText = "Link"
            DataGridViewColumn7.Width = 50
            DataGridViewColumn7.CellTemplate = New System.Windows.Forms.DataGridViewTextBoxCell()
            .Columns.Add(DataGridViewColumn7)

            Dim DataGridViewColumn8 As New System.Windows.Forms.DataGridViewColumn()
            DataGridViewColumn8.HeaderText = "E"
            DataGridViewColumn8.Width = 13
            DataGridViewColumn8.CellTemplate = New System.Windows.Forms.DataGridViewTextBoxCell()
            .Columns.Add(DataGridViewColumn8)
        End With

    End Sub

    ''' <summary>
    ''' Returns True only when the criteria can be turned into SQL. Outside search mode the display
    ''' grid needs at least one row. Every filter needs a condition, every filter except the last
    ''' needs a link, and groups may not nest or overlap. For example, begin on row 1 and end on row
    ''' 3 passes; begin on rows 1 and 2 fails at row 2. A row with both begin and end opens and
    ''' closes its own group. On the first problem it shows a message, selects that row and returns
    ''' False.
    ''' </summary>
    Private Function ValidSQL() As Boolean
        Dim v_intIndex As Integer
        Dim v_intTotalFilters As Integer
        Dim v_blnStartGroup As Boolean
        Dim v_blnOK As Boolean

        ValidSQL = False
        v_blnStartGroup = False
        v_blnOK = False

        If Not SearchOnly Then
            ' Checks the grid's row count, not colSelect.
            If flxSelect.Rows.Count = 0 Then
                MsgBox("Please Select a Field To Display!", vbExclamation, "Input Error")
                If flxSelect.Enabled Then flxSelect.Focus()
                GoTo ValidSQLExit
            End If
        End If


        v_intTotalFilters = colWhere.Count
        For v_intIndex = 1 To v_intTotalFilters

            If Len(Trim(colWhere.Item(v_intIndex).Operation)) = 0 Then
                MsgBox("Condition Required!", vbExclamation, "Input Error")
                ' Collection item n is grid row n-1.
                flxWhere.Rows(v_intIndex - 1).Selected = True
                If Not flxWhere.Enabled Then GoTo ValidSQLExit
                flxWhere.Focus()
                GoTo ValidSQLExit
            End If

            ' The last filter needs no link because nothing follows it.
            If v_intIndex < v_intTotalFilters Then
                If Len(Trim(colWhere.Item(v_intIndex).Operator_)) = 0 Then
                    MsgBox("Link Search Criteria Required!", vbExclamation, "Input Error")
                    flxWhere.Rows(v_intIndex - 1).Selected = True
                    If Not flxWhere.Enabled Then GoTo ValidSQLExit
                    flxWhere.Focus()
                    GoTo ValidSQLExit
                End If
            End If

            If colWhere.Item(v_intIndex).BeginGroup Then
                If Not v_blnStartGroup Then
                    v_blnStartGroup = True
                Else
                    MsgBox("End Group Required Before the Next Begin Group!", vbExclamation, "Input Error")
                    flxWhere.Rows(v_intIndex - 1).Selected = True
                    If Not (flxWhere.Enabled And flxWhere.Visible) Then GoTo ValidSQLExit
                    flxWhere.Focus()
                    GoTo ValidSQLExit
                End If
            End If
            If colWhere.Item(v_intIndex).EndGroup Then
                If v_blnStartGroup Then
                    v_blnStartGroup = False
                Else
                    MsgBox("Begin Group Required Before the Next End Group!", vbExclamation, "Input Error")
                    flxWhere.Rows(v_intIndex - 1).Selected = True
                    flxWhere.Focus()
                    GoTo ValidSQLExit
                End If
            End If
        Next v_intIndex

        ' A group still open after the last filter is rejected here.
        If v_blnStartGroup Then
            MsgBox("End Group Required!", vbExclamation, "Input Error")
            flxWhere.Focus()
        Else
            v_blnOK = True
        End If

' Every failure jump arrives here with v_blnOK still False.
ValidSQLExit:
        ValidSQL = v_blnOK
    End Function

    ''' <summary>
    ''' Opens the properties dialog for whichever grid last had focus. When the tree had focus,
    ''' nothing happens.
    ''' </summary>
    Private Sub DisplayProperties()
        Select Case pstrLastGridName
            Case "flxWhere"
                mnuFilterProperties()
            Case "flxSelect"
                mnuDisplayProperties()
            Case "treeFields"
        End Select
    End Sub
    ''' <summary>
    ''' Removes the selected row from whichever grid last had focus. When the tree had focus, it
    ''' only shows a hint.
    ''' </summary>
    Private Sub RemoveRow()
        Select Case pstrLastGridName
            Case "flxWhere"
                mnuFilterRemove()
            Case "flxSelect"
                mnuDisplayRemove()
            Case "treeFields"
                MsgBox("Please select a display or filter field to delete!", vbOKOnly, m_strTitle)
        End Select
    End Sub

    ''' <summary>
    ''' Saves colWhere through CommonQuery.SaveWhere with the ByRef row ID, then clears the modified
    ''' flag.
    ''' </summary>
    Public Sub WhereSave(ByRef r_lngQBProp_RowID As Long)
        CommonQuery.SaveWhere(objQBCommonDB, intDBType, objQBFields, colWhere, r_lngQBProp_RowID, TableNumber, SearchOnly)
        m_blnModified = False
    End Sub


    Private Sub flxSelect_DblClick(sender As Object, e As EventArgs) Handles flxSelect.DoubleClick
        mnuDisplayProperties()
    End Sub

    ''' <summary>
    ''' Only drags that start in the tree add a display field. The field added is the tree's
    ''' selected node at drop time.
    ''' </summary>
    Private Sub flxSelect_DragDrop(sender As Object, e As DragEventArgs) Handles flxSelect.DragDrop

        If Not IsNothing(m_objDraggedControl) Then
            If m_objDraggedControl.Name = "treeFields" Then
                Add2Select()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Copy is shown only for drags from the tree. Other drags keep the default no-drop effect, so
    ''' WinForms raises no DragDrop for them.
    ''' </summary>
    Private Sub flxSelect_DragEnter(sender As Object, e As DragEventArgs) Handles flxSelect.DragEnter
        If Not IsNothing(m_objDraggedControl) Then
            If m_objDraggedControl.Name = "treeFields" Then
                e.Effect = DragDropEffects.Copy
            End If
        End If
    End Sub

    Private Sub flxSelect_GotFocus(sender As Object, e As EventArgs) Handles flxSelect.GotFocus
        pstrLastGridName = "flxSelect"
    End Sub


    Private Sub flxWhere_DblClick(sender As Object, e As EventArgs) Handles flxWhere.DoubleClick

        mnuFilterProperties()
    End Sub

    Private Sub flxWhere_DragDrop(sender As Object, e As DragEventArgs) Handles flxWhere.DragDrop
        If Not IsNothing(m_objDraggedControl) Then
            If m_objDraggedControl.Name = "treeFields" Then
                Add2Where()
            End If
        End If
    End Sub

    Private Sub flxWhere_DragEnter(sender As Object, e As DragEventArgs) Handles flxWhere.DragEnter
        If Not IsNothing(m_objDraggedControl) Then
            If m_objDraggedControl.Name = "treeFields" Then
                e.Effect = DragDropEffects.Copy
            End If
        End If
    End Sub

    Private Sub flxWhere_GotFocus(sender As Object, e As EventArgs) Handles flxWhere.GotFocus
        pstrLastGridName = "flxWhere"

    End Sub

    ''' <summary>
    ''' Must run after the host sets SearchOnly, TableNumber, the connections and the other public
    ''' settings, because all of them are read here. It sets up the splitters, raises the title,
    ''' builds grid columns, fills the tree and objQBFields, loads default properties, sets toolbar
    ''' visibility and forces a layout pass.
    ''' </summary>
    Public Sub Init()
        If Not SearchOnly Then

            spVSet.HostPane = picMain
            spVSet.LeftPane = treeFields
            spVSet.RightPane = picRight
            spVSet.SplitBar = picVSplit
            ' Neither splitter is being dragged until its MouseDown handler sets SplitOn.
            spVSet.SplitOn = False
            spHSet.HostPane = picRight
            spHSet.TopPane = flxSelect
            spHSet.BottomPane = flxWhere
            spHSet.SplitBar = picHSplit
            spHSet.SplitOn = False

            m_strTitle = "Query Builder"
        Else
            'Restrict the control for Advanced Filter

            spVSet.HostPane = picMain
            spVSet.LeftPane = treeFields
            spVSet.RightPane = picRight
            spVSet.SplitBar = picVSplit
            spVSet.SplitOn = False

            flxSelect.Visible = False
            picHSplit.Visible = False
            m_strTitle = "Advanced / Named Search"
        End If
        RaiseEvent FillParentTitle(m_strTitle)
        SetupFlexGrids()

        ' The ordering flag is Not DefaultToTabOrder. cmdSortAlpha passes True in this position
        ' and cmdSortTab passes False, so the default False gives the same listing as the
        ' alphabetical button.
        objQBFields = CommonQuery.BuildQBFields(objRefCommonDB, TableNumber, treeFields, SearchOnly, LevelToShow, Not DefaultToTabOrder, False, CrystalReportsFormatted, CustomHiddenFlags)
        CommonQuery.LoadProperties(objQBCommonDB, m_arsQBProperties, 0, TableNumber)
        If SearchOnly Then

            cmdNew.Visible = False
            cmdNewSep.Visible = False

            cmdFile.Visible = False
            cmdFileSep.Visible = False

            cmdRun.Visible = False
            cmdRunSep.Visible = False

            cmdDisplayUp.Visible = False
            cmdDisplayDown.Visible = False
            cmdDisplaySep.Visible = False

            cmdSortAlpha.Visible = False
            cmdSortTab.Visible = False
            cmdSortSep.Visible = False

            If SearchOnlyAndHideApplyFilter Then
                cmdSaveExit.Visible = False
                cmdSaveExitSep.Visible = False
            End If
        Else
            ' Outside search mode the apply and clear-filter buttons are hidden.
            cmdSaveExit.Visible = False
            cmdSaveExitSep.Visible = False
            cmdClear.Visible = False
            cmdClearSep.Visible = False
        End If
        ' The help button is shown only when QBContextID is above 0.
        cmdHelp.Visible = (QBContextID > 0)

        Dim v_objArgs As New System.EventArgs
        ' Calling the resize handler directly applies the layout even when the control's size
        ' never changes after Init.
        UserControl_Resize(Me, v_objArgs)

    End Sub

    ''' <summary>
    ''' A double-click adds the selected node to the filter grid in search mode and to the display
    ''' grid otherwise.
    ''' </summary>
    Private Sub treeFields_DblClick(sender As Object, e As EventArgs) Handles treeFields.DoubleClick
        If Not IsNothing(treeFields.SelectedNode) Then

            If SearchOnly Then
                Add2Where()
            Else
                Add2Select()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Lays out the toolbar across the top and picMain below it, then lets spVSet resize its panes.
    ''' Border sizes come from the parent form, falling back to 7 and 25 when GetBorders returns
    ''' False. For example, width 600 with border 7 gives a toolbar 593 wide and picMain 586 wide;
    ''' height 400 with a 28-pixel toolbar and border 25 gives picMain 347 high.
    ''' </summary>
    Private Sub UserControl_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        Dim lngBorderW As Long
        Dim lngBorderH As Long

        If Not Utility.GetBorders(Me.ParentForm, lngBorderW, lngBorderH) Then
            lngBorderW = 7
            lngBorderH = 25

        End If

        QBToolBar.SetBounds(0, 0, Me.Width - lngBorderW, QBToolBar.Height)
        picMain.SetBounds( _
    0, _
    QBToolBar.Height, _
    Utility.Max(Me.Width - (lngBorderW * 2), 0), _
    Utility.Max(Me.Height - (QBToolBar.Height) - lngBorderH, 0))
        spVSet.ResizePanes(0)
    End Sub

    ''' <summary>
    ''' After confirmation, removes the selected display row and its colSelect item. The item goes
    ''' first because the row's Index becomes -1 once it is removed from the grid.
    ''' </summary>
    Private Sub mnuDisplayRemove()
        Dim v_row As System.Windows.Forms.DataGridViewRow
        If flxSelect.SelectedRows.Count > 0 Then
            v_row = flxSelect.SelectedRows(0)
            With flxSelect
                If MsgBox("Remove " & v_row.Cells(pFLXSELECTFIELDNAME).Value & "?", vbOKCancel + vbCritical + vbQuestion, "Remove Field") = vbOK Then
                    colSelect.Remove(v_row.Index + 1)
                    flxSelect.Rows.Remove(v_row)
                    m_blnModified = True
                End If
            End With
        Else
            MsgBox("Please Select a Row!", vbExclamation, "Remove")
        End If
    End Sub

    ''' <summary>
    ''' Edits the selected filter through frmFilterFields. The dialog is set up from the field
    ''' metadata and the colWhere item, and it is shown modally. Only when it reports OK2Save are
    ''' the grid row and colWhere item both updated.
    ''' </summary>
    Private Sub mnuFilterProperties()
        ' invoked by _DblClick to properly set frmFilterFields to Edit mode
        ' (Properties button invokes similar code directly at click, else control lost to ToolBar)

        Dim v_frmFilterFields As New frmFilterFields
        Dim v_intIndex As Integer
        Dim v_rowSelected As System.Windows.Forms.DataGridViewRow
        Dim strsql As String
        Dim rsParent As Arrayset = Nothing
        Dim v_objField As clsQBField

        If flxWhere.SelectedRows.Count > 0 Then
            v_intIndex = flxWhere.SelectedRows(0).Index + 1
            v_rowSelected = flxWhere.SelectedRows(0)

            ' The field is found through the FieldID in colWhere, not through the tree selection.
            v_objField = objQBFields(colWhere(v_intIndex).FieldID)

            With v_frmFilterFields
                .TableNumber = v_objField.Tab_LinkID
                .Col_ID = v_objField.Col_ID
                .CCombo = CC(v_objField.CCombo)

                ' Looks up RefCombo rows bound with Col2Bind 'Y' to this field's parent table and
                ' column, joined to the combo table's name and column.
                strsql = "SELECT RefParent.TableName, RefColumn.CName, RefParent.DefWhereClause, " & _
                         "RefCombo.Combo_Tab_LinkID, RefCombo.Combo_Col_ID, RefCombo.Add_Col_ID, " & _
                         "RefCombo.Col2Bind FROM RefCombo, RefParent, RefColumn WHERE " & _
                         "RefCombo.Tab_LinkID = " & v_objField.Parent_Tab_LinkID & " AND RefCombo.Col_ID = " & v_objField.Parent_Col_ID & _
                         " AND RefParent.Tab_LinkID = RefCombo.Combo_Tab_LinkID AND RefColumn.Tab_LinkID = RefParent.Tab_LinkID " & _
                         "AND RefColumn.Col_ID = RefCombo.Combo_Col_ID AND RefCombo.Col2Bind = 'Y' ORDER BY RefCombo.Col2Bind DESC"
                If objRefCommonDB.OpenArraySet(strsql, rsParent) Then

                    If Not (rsParent.IsEmptySet) Then
                        ' When the lookup returns rows whose combo table, combo column and
                        ' Col2Bind match this field and "Y", the dialog is pointed at the parent
                        ' table and column with a combo instead.
                        If rsParent.DefField("Combo_Tab_LinkID").Value(-1) = v_objField.Tab_LinkID And rsParent.DefField("Combo_Col_ID").Value(-1) = v_objField.Col_ID And rsParent.DefField("Col2Bind").Value(-1) = "Y" Then
                            .TableNumber = v_objField.Parent_Tab_LinkID
                            .Col_ID = v_objField.Parent_Col_ID
                            .CCombo = "Y"
                        End If
                    End If
                End If

                .objSWCommonDB = objSWCommonDB
                .objRefCommonDB = objRefCommonDB

                .MaxRows = MaxRows
                .WildChar = WildChar
                .Flags = Flags
                .intDBType = intDBType
                .CrystalReportsFormatted = CrystalReportsFormatted
                .FieldName = v_rowSelected.Cells(pFLXFILTERFIELDNAME).Value
                .FieldType = colWhere(v_intIndex).FieldType
                .CheckType = colWhere(v_intIndex).CheckType
                ' A date field holding a numeric value, for example "30", opens as a relative
                ' date. A non-numeric value such as formatted date text opens as an absolute date.
                .CurrDatePlus = (colWhere(v_intIndex).FieldType = "D" And IsNumeric(colWhere(v_intIndex).Value))
                .BeginGroup = colWhere(v_intIndex).BeginGroup
                .EndGroup = colWhere(v_intIndex).EndGroup

                .Init()

                .FieldOperation = v_rowSelected.Cells(pFLXFILTEROPERATION).Value
                .FieldOperator = v_rowSelected.Cells(pFLXFILTEROPERATOR).Value
                .FieldValue = colWhere(v_intIndex).Value
                .ShowDialog()
                If .OK2Save Then
                    v_rowSelected.Cells(pFLXFILTEROPERATION).Value = .FieldOperation
                    colWhere(v_intIndex).Operation = .FieldOperation
                    v_rowSelected.Cells(pFLXFILTEROPERATOR).Value = .FieldOperator
                    colWhere(v_intIndex).Operator_ = .FieldOperator
                    colWhere(v_intIndex).CurrDatePlus = .CurrDatePlus
                    colWhere(v_intIndex).DateType = .DateType
                    colWhere(v_intIndex).Value = .FieldValue
                    ' The value cell is formatted the same way RestoreWhere formats it, so
                    ' reloading a saved query shows the same text.
                    If .CurrDatePlus Then
                        Select Case .DateType
                            Case "Y"
                                v_rowSelected.Cells(pFLXFILTERVALUE).Value = "Year(" & .FieldValue & ")"
                            Case "M"
                                v_rowSelected.Cells(pFLXFILTERVALUE).Value = "Month(" & .FieldValue & ")"
                            Case "D"
                                v_rowSelected.Cells(pFLXFILTERVALUE).Value = "Day(" & .FieldValue & ")"
                            Case Else
                                v_rowSelected.Cells(pFLXFILTERVALUE).Value = "Now() + " & .FieldValue
                        End Select
                    Else
                        If .FieldType = "D" Then
                            v_rowSelected.Cells(pFLXFILTERVALUE).Value = Format(.FieldValue, "Short Date")
                        Else
                            v_rowSelected.Cells(pFLXFILTERVALUE).Value = .FieldValue
                        End If
                    End If
                    v_rowSelected.Cells(pFLXFILTERBEGINGROUP).Value = IIf(.BeginGroup, "(", "")
                    colWhere(v_intIndex).BeginGroup = .BeginGroup
                    v_rowSelected.Cells(pFLXFILTERENDGROUP).Value = IIf(.EndGroup, ")", "")
                    colWhere(v_intIndex).EndGroup = .EndGroup
                    m_blnModified = True
                End If
            End With
        Else
            MsgBox("Please Select a Row!", vbExclamation, "Properties")
        End If
    End Sub

    ''' <summary>
    ''' Edits the selected display field's title and formatting through frmDisplayFields, shown
    ''' modally. Only OK2Save writes the values back to the colSelect item. Of the grid cells, only
    ''' the title changes, and FieldType is sent to the dialog but never read back.
    ''' </summary>
    Private Sub mnuDisplayProperties()
        ' invoked by _DblClick to properly set frmDisplayFields to Edit mode
        ' (Display Fields button invokes similar code directly at click, else control lost to ToolBar)

        Dim v_frmDisplayFields As New frmDisplayFields
        Dim v_intIndex As Integer
        Dim v_rowSelected As System.Windows.Forms.DataGridViewRow

        If flxSelect.SelectedRows.Count > 0 Then
            v_intIndex = flxSelect.SelectedRows(0).Index + 1
            v_rowSelected = flxSelect.SelectedRows(0)
            With v_frmDisplayFields
                .objRefCommonDB = objRefCommonDB
                .FieldName = v_rowSelected.Cells(pFLXSELECTFIELDNAME).Value
                .FieldTitle = colSelect.Item(v_intIndex).Title
                .FieldSize = colSelect.Item(v_intIndex).Size
                .FieldSort = colSelect.Item(v_intIndex).Sort
                .FieldType = colSelect.Item(v_intIndex).FieldType
                .FieldFormat = colSelect.Item(v_intIndex).FieldFormat
                .FieldAgg = colSelect.Item(v_intIndex).Aggregate
                .FieldNumChars = colSelect.Item(v_intIndex).NumChars
                .FmtDecDigits = colSelect.Item(v_intIndex).FmtDecDigits
                .FmtIntDigits = colSelect.Item(v_intIndex).FmtIntDigits
                .LeadingZeros = colSelect.Item(v_intIndex).LeadingZeros

                .ShowDialog()
                If .OK2Save Then
                    v_rowSelected.Cells(pFLXSELECTTITLE).Value = .FieldTitle
                    colSelect.Item(v_intIndex).Title = .FieldTitle
                    colSelect.Item(v_intIndex).Size = .FieldSize
                    colSelect.Item(v_intIndex).Sort = .FieldSort
                    colSelect.Item(v_intIndex).FieldFormat = .FieldFormat
                    colSelect.Item(v_intIndex).Aggregate = .FieldAgg
                    colSelect.Item(v_intIndex).NumChars = .FieldNumChars
                    colSelect.Item(v_intIndex).FmtDecDigits = .FmtDecDigits
                    colSelect.Item(v_intIndex).FmtIntDigits = .FmtIntDigits
                    colSelect.Item(v_intIndex).LeadingZeros = .LeadingZeros
                    m_blnModified = True
                End If
            End With
        Else
            MsgBox("Please Select a Row!", vbExclamation, "Properties")
        End If
    End Sub

    ''' <summary>
    ''' After confirmation, removes the selected filter row and its colWhere item. As in
    ''' mnuDisplayRemove, the item goes first while the row's Index is still valid.
    ''' </summary>
    Private Sub mnuFilterRemove()
        Dim v_row As System.Windows.Forms.DataGridViewRow

        If flxWhere.SelectedRows.Count > 0 Then
            v_row = flxWhere.SelectedRows(0)
            With flxWhere
                If MsgBox("Remove " & v_row.Cells(pFLXFILTERFIELDNAME).Value & "?", vbOKCancel + vbCritical + vbQuestion, "Remove Field") = vbOK Then
                    colWhere.Remove(v_row.Index + 1)
                    flxWhere.Rows.Remove(v_row)
                    m_blnModified = True
                End If
            End With
        Else
            MsgBox("Please Select a Row!", vbExclamation, "Remove")
        End If
    End Sub

    ''' <summary>
    ''' picRight_Resize1 handles the same event with the same body, so a change to one needs the
    ''' same change in the other. In search mode flxWhere fills picRight apart from a 3-pixel margin
    ''' on the right.
    ''' </summary>
    Private Sub picRight_Resize(sender As Object, e As EventArgs) Handles picRight.Resize
        If Not SearchOnly Then
            spHSet.ResizePanes(0)
        Else
            flxWhere.SetBounds(0, 0, picRight.Width - 3, picRight.Height)
        End If


    End Sub

    ''' <summary>
    ''' Vertical splitter drag: SplitOn is set on mouse down, the panes follow each move's X offset,
    ''' and mouse up applies a final resize and ends the drag.
    ''' </summary>
    Private Sub picVSplit_MouseDown(sender As Object, e As MouseEventArgs) Handles picVSplit.MouseDown
        spVSet.SplitOn = True
    End Sub

    Private Sub picVSplit_MouseMove(sender As Object, e As MouseEventArgs) Handles picVSplit.MouseMove
        If spVSet.SplitOn Then spVSet.ResizePanes(e.X)
    End Sub

    Private Sub picVSplit_MouseUp(sender As Object, e As MouseEventArgs) Handles picVSplit.MouseUp
        If spVSet.SplitOn Then
            spVSet.ResizePanes(e.X)
            spVSet.SplitOn = False
        End If
    End Sub

    ''' <summary>
    ''' Horizontal splitter drag, following the Y offset in the same way.
    ''' </summary>
    Private Sub picHSplit_MouseDown(sender As Object, e As MouseEventArgs) Handles picHSplit.MouseDown
        spHSet.SplitOn = True
    End Sub

    Private Sub picHSplit_MouseMove(sender As Object, e As MouseEventArgs) Handles picHSplit.MouseMove
        If spHSet.SplitOn Then spHSet.ResizePanes(e.Y)
    End Sub

    Private Sub picHSplit_MouseUp(sender As Object, e As MouseEventArgs) Handles picHSplit.MouseUp
        If spHSet.SplitOn Then
            spHSet.ResizePanes(e.Y)
            spHSet.SplitOn = False
        End If
    End Sub

    ''' <summary>
    ''' Dragging a row from either grid onto the tree removes the row currently selected in that
    ''' grid, after the same confirmation as Delete.
    ''' </summary>
    Private Sub treeFields_DragDrop(sender As Object, e As DragEventArgs) Handles treeFields.DragDrop
        If Not IsNothing(m_objDraggedControl) Then
            If (m_objDraggedControl.Name = "flxSelect" OrElse m_objDraggedControl.Name = "flxWhere") Then
                If m_objDraggedControl.Name = "flxSelect" Then
                    mnuDisplayRemove()
                Else
                    mnuFilterRemove()
                End If
            End If
        End If

    End Sub

    Private Sub treeFields_DragEnter(sender As Object, e As DragEventArgs) Handles treeFields.DragEnter
        If Not IsNothing(m_objDraggedControl) Then
            If (m_objDraggedControl.Name = "flxSelect" OrElse m_objDraggedControl.Name = "flxWhere") Then
                e.Effect = DragDropEffects.Copy
            End If
        End If
    End Sub

    Private Sub treeFields_ItemDrag(sender As Object, e As ItemDragEventArgs) Handles treeFields.ItemDrag

    End Sub

    Private Sub treeFields_GotFocus(sender As Object, e As EventArgs) Handles treeFields.GotFocus
        pstrLastGridName = "treeFields"
    End Sub

    Private Sub cmdProperties_Click(sender As Object, e As EventArgs) Handles cmdProperties.Click
        DisplayProperties()
    End Sub

    Private Sub cmdDelete_Click(sender As Object, e As EventArgs) Handles cmdDelete.Click
        RemoveRow()
    End Sub

    ''' <summary>
    ''' Resetting the ID with row 0 also raises the plain title before NewQuery asks whether to
    ''' clear.
    ''' </summary>
    Private Sub cmdNew_Click(sender As Object, e As EventArgs) Handles cmdNew.Click
        QueryID(0&) = ""
        NewQuery()
    End Sub

    Private Sub cmdSave_Click(sender As Object, e As EventArgs) Handles cmdSave.Click
        SaveQuery()
    End Sub

    ''' <summary>
    ''' Visible only in search mode, where it hands the built where text to the host.
    ''' </summary>
    Private Sub cmdSaveExit_Click(sender As Object, e As EventArgs) Handles cmdSaveExit.Click
        BuildSearchSQL()
    End Sub

    Private Sub cmdOpen_Click(sender As Object, e As EventArgs) Handles cmdOpen.Click
        OpenQuery()
    End Sub

    Private Sub cmdRun_Click(sender As Object, e As EventArgs) Handles cmdRun.Click
        RunQuery()
    End Sub

    Private Sub cmdFile_Click(sender As Object, e As EventArgs) Handles cmdFile.Click
        DumpFile()
    End Sub

    ''' <summary>
    ''' The move buttons need a selected display row; otherwise they do nothing.
    ''' </summary>
    Private Sub cmdDisplayDown_Click(sender As Object, e As EventArgs) Handles cmdDisplayDown.Click
        If flxSelect.SelectedRows.Count > 0 Then
            MoveSelect(flxSelect.SelectedRows(0).Index, False)
        End If
    End Sub

    Private Sub cmdDisplayUp_Click(sender As Object, e As EventArgs) Handles cmdDisplayUp.Click
        If flxSelect.SelectedRows.Count > 0 Then
            MoveSelect(flxSelect.SelectedRows(0).Index, True)
        End If
    End Sub

    ''' <summary>
    ''' Shows the SQL that BuildSQLString returns, built with SQLFrom and CrystalReportsFormatted
    ''' False, in a modal frmSQL, after validation.
    ''' </summary>
    Private Sub cmdSQL_Click(sender As Object, e As EventArgs) Handles cmdSQL.Click
        Dim v_strWhere As String

        If ValidSQL() Then
            v_strWhere = WhereClause
            With New frmSQL
                .SQLString = CommonQuery.BuildSQLString(intDBType, objRefCommonDB, TableNumber, colSelect, colWhere, objQBFields, "", SQLFrom, v_strWhere, False, "", UseWhereForJoins)
                .ShowDialog()
            End With
        End If
    End Sub

    ''' <summary>
    ''' Clears only the filters and marks the query modified. The button is visible only in search
    ''' mode.
    ''' </summary>
    Private Sub cmdClear_Click(sender As Object, e As EventArgs) Handles cmdClear.Click
        Dim v_intIndex As Integer

        If MsgBox("Clear current filter?", vbYesNo + vbQuestion, m_strTitle) = vbYes Then
            For v_intIndex = 1 To colWhere.Count
                colWhere.Remove(1)
            Next v_intIndex
            flxWhere.Rows.Clear()

            m_blnModified = True
        End If
    End Sub

    ''' <summary>
    ''' Both collections hold FieldIDs that index objQBFields, and this call replaces objQBFields.
    ''' That is why both grids and collections are emptied first. The True argument selects the
    ''' alphabetical listing.
    ''' </summary>
    Private Sub cmdSortAlpha_Click(sender As Object, e As EventArgs) Handles cmdSortAlpha.Click
        Dim v_intIndex As Integer

        If MsgBox("Current display and filter must be cleared before sorting!  Clear display and filter?", vbYesNo + vbQuestion, m_strTitle) = vbYes Then
            For v_intIndex = 1 To colSelect.Count
                colSelect.Remove(1)
            Next v_intIndex
            flxSelect.Rows.Clear()
            For v_intIndex = 1 To colWhere.Count
                colWhere.Remove(1)
            Next v_intIndex
            flxWhere.Rows.Clear()
            objQBFields = CommonQuery.BuildQBFields(objRefCommonDB, TableNumber, treeFields, SearchOnly, LevelToShow, True, False, CrystalReportsFormatted, CustomHiddenFlags)
        End If
    End Sub

    ''' <summary>
    ''' Same as cmdSortAlpha, but passes False to get the other field order.
    ''' </summary>
    Private Sub cmdSortTab_Click(sender As Object, e As EventArgs) Handles cmdSortTab.Click
        Dim v_intIndex As Integer

        If MsgBox("Current display and filter must be cleared before sorting!  Clear display and filter?", vbYesNo + vbQuestion, m_strTitle) = vbYes Then
            For v_intIndex = 1 To colSelect.Count
                colSelect.Remove(1)
            Next v_intIndex
            flxSelect.Rows.Clear()
            For v_intIndex = 1 To colWhere.Count
                colWhere.Remove(1)
            Next v_intIndex
            flxWhere.Rows.Clear()
            objQBFields = CommonQuery.BuildQBFields(objRefCommonDB, TableNumber, treeFields, SearchOnly, LevelToShow, False, False, CrystalReportsFormatted, CustomHiddenFlags)

        End If
    End Sub

    Private Sub cmdExit_Click(sender As Object, e As EventArgs) Handles cmdExit.Click
        RaiseEvent CommandExit()
    End Sub

    Private Sub cmdHelp_Click(sender As Object, e As EventArgs) Handles cmdHelp.Click
    End Sub


    ''' <summary>
    ''' Defaults apply until the host changes them before Init. pstrLastGridName starts at
    ''' "treeFields", so Properties does nothing and Delete shows its hint until a grid gets focus.
    ''' </summary>
    Public Sub New()
        InitializeComponent()

        pstrLastGridName = "treeFields"
        LevelToShow = CommonQuery.LevelType.All
        CrystalReportsFormatted = False
        DefaultToTabOrder = False
        SearchOnlyAndHideApplyFilter = False
        UseWhereForJoins = True

    End Sub

    Private Sub picRight_Resize1(sender As Object, e As EventArgs) Handles picRight.Resize
        If Not SearchOnly Then
            spHSet.ResizePanes(0)
        Else
            flxWhere.SetBounds(0, 0, picRight.Width - 3, picRight.Height)
        End If
    End Sub

    ''' <summary>
    ''' Clears the selection when focus leaves the grid. A later Properties, Remove or move action
    ''' then finds no selected row here until one is picked again.
    ''' </summary>
    Private Sub flxSelect_Leave(sender As Object, e As EventArgs) Handles flxSelect.Leave
        If flxSelect.SelectedRows.Count > 0 Then

            flxSelect.SelectedRows(0).Selected = False
        End If
    End Sub

    Private Sub flxWhere_Leave(sender As Object, e As EventArgs) Handles flxWhere.Leave
        If flxWhere.SelectedRows.Count > 0 Then
            flxWhere.SelectedRows(0).Selected = False
        End If
    End Sub

    ''' <summary>
    ''' Records the press point used by MouseMove to detect a drag. A press at x or y 0 never starts
    ''' one.
    ''' </summary>
    Private Sub flxSelect_MouseDown(sender As Object, e As MouseEventArgs) Handles flxSelect.MouseDown
        pintLastX = e.X
        pintLastY = e.Y
    End Sub

    Private Sub flxWhere_MouseDown(sender As Object, e As MouseEventArgs) Handles flxWhere.MouseDown
        pintLastX = e.X
        pintLastY = e.Y
    End Sub

    Private Sub treeFields_MouseDown(sender As Object, e As MouseEventArgs) Handles treeFields.MouseDown
        pintLastX = e.X
        pintLastY = e.Y
    End Sub


    ''' <summary>
    ''' Starts a drag once the pointer moves more than 6 pixels on either axis from the press point,
    ''' below the column headers. For example, a press at (40,30) starts a drag at (47,30) but not
    ''' at (46,35). DoDragDrop blocks until the drop ends.
    ''' </summary>
    Private Sub flxSelect_MouseMove(sender As Object, e As MouseEventArgs) Handles flxSelect.MouseMove
        ' Avoid headers
        If e.Y > flxSelect.ColumnHeadersHeight Then
            If Not pbolDragging And pintLastX > 0 And pintLastY > 0 Then
                If Math.Abs(pintLastX - e.X) > 6 Or Math.Abs(pintLastY - e.Y) > 6 Then
                    pbolDragging = True
                    m_objDraggedControl = sender
                    m_objDraggedControl = flxSelect

                    flxSelect.DoDragDrop(flxSelect, DragDropEffects.Copy)

                End If
            ElseIf pbolDragging Then
                If Not e.Button = MouseButtons.Left Then
                    flxSelect_MouseUp(sender, e)
                End If
            End If

        End If
    End Sub


    ''' <summary>
    ''' Resetting the coordinates to 0 stops further moves from starting a new drag until the next
    ''' press.
    ''' </summary>
    Private Sub flxSelect_MouseUp(sender As Object, e As MouseEventArgs) Handles flxSelect.MouseUp
        pbolDragging = False
        m_objDraggedControl = Nothing
        pintLastX = 0
        pintLastY = 0
    End Sub

    ''' <summary>
    ''' Same drag detection as flxSelect_MouseMove, with flxWhere as the source.
    ''' </summary>
    Private Sub flxWhere_MouseMove(sender As Object, e As MouseEventArgs) Handles flxWhere.MouseMove
        ' Avoid headers
        If e.Y > flxWhere.ColumnHeadersHeight Then
            If Not pbolDragging And pintLastX > 0 And pintLastY > 0 Then
                If Math.Abs(pintLastX - e.X) > 6 Or Math.Abs(pintLastY - e.Y) > 6 Then
                    pbolDragging = True
                    m_objDraggedControl = sender
                    m_objDraggedControl = flxWhere
                    flxWhere.DoDragDrop(flxWhere, DragDropEffects.Copy)
                End If
            ElseIf pbolDragging Then

                If Not e.Button = MouseButtons.Left Then
                    flxWhere_MouseUp(sender, e)
                End If
            End If


        End If

    End Sub


    Private Sub flxWhere_MouseUp(sender As Object, e As MouseEventArgs) Handles flxWhere.MouseUp
        pbolDragging = False
        m_objDraggedControl = Nothing
        pintLastX = 0
        pintLastY = 0
    End Sub

    Private Sub treeFields_MouseUp(sender As Object, e As MouseEventArgs) Handles treeFields.MouseUp
        pbolDragging = False
        m_objDraggedControl = Nothing
        pintLastX = 0
        pintLastY = 0
    End Sub

    ''' <summary>
    ''' Same drag detection for the tree, but without a header check. A drop on a grid adds the
    ''' selected node through Add2Select or Add2Where.
    ''' </summary>
    Private Sub treeFields_MouseMove(sender As Object, e As MouseEventArgs) Handles treeFields.MouseMove
        If Not pbolDragging And pintLastX > 0 And pintLastY > 0 Then
            If Math.Abs(pintLastX - e.X) > 6 Or Math.Abs(pintLastY - e.Y) > 6 Then
                pbolDragging = True
                m_objDraggedControl = treeFields
                treeFields.DoDragDrop(treeFields, DragDropEffects.Copy)

            End If
        ElseIf pbolDragging Then

            If Not e.Button = MouseButtons.Left Then
                treeFields_MouseUp(sender, e)
            End If
        End If
    End Sub

End Class
