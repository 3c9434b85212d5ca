Option Explicit On

Imports CommonDBLayer.ComWrappers

Public Class ctlQueryBuilder

    ' Database type
    Const pACCESS = 0
    Const pORACLE = 1
    Const pSQLSERVER = 2
    ''' <summary>
    ''' Passed unchanged to CommonQuery and to each child form.
    ''' </summary>
    Public intDBType As Integer

    ' Record set of during builder properties
    Public objSWCommonDB As CommonDBLayer.clsCommonDBLayer

    ' Record set linked to the reference database
    Public objRefCommonDB As CommonDBLayer.clsCommonDBLayer

    ' Record set of saved query
    Public objQBCommonDB As CommonDBLayer.clsCommonDBLayer

    ' Current table number
    Public TableNumber As Long

    ' Current query id
    Dim m_strQueryID As String = ""
    ''' <summary>
    ''' A value above 0 makes the title show the query id and is handed to the save form.
    ''' </summary>
    Dim m_lngQueryRowID As Long = 0

    ' Query mode ( Default to false )
    Public SearchOnly As Boolean
    ''' <summary>
    ''' Read only in Init and only when SearchOnly is set. It hides the Apply Filter button.
    ''' </summary>
    Public SearchOnlyAndHideApplyFilter As Boolean

    Public SQLFrom As String
    Public SQLWhere As String
    Public LevelToShow As CommonQuery.LevelType
    Public CrystalReportsFormatted As Boolean
    Public Event CommandExit()

    Public Event FillParentTitle(v_strTitle As String)

    ' Current QB Help File to display on help button push
    Public HelpFile As String

    ' Current QBContextID
    Public QBContextID As Long

    Public DefaultToTabOrder As Boolean

    ' Variables to pass to Query Builder
    Public WhereClause As String
    Public MaxRows As Long
    Public WildChar As String
    Public Flags As String
    'If on some fields 5133 then 5133 fields hidden when they are in all other security groups
    Public CustomHiddenFlags As String

    ' This is used to force the use of where clause (e.g. relationship clauses) so we can
    ' deal with dropped relations that occur in access even though clauses were built with 
    ' it.
    Public UseWhereForJoins As Boolean

    ' Fields collection
    Dim objQBFields As Collection

    ' Multi-project data arrayset
    Dim m_arsQBProperties As CommonDBLayer.Arrayset

    ' Check to see if the fields have been modified (for saving queries)
    Dim m_blnModified As Boolean

    ' Split objects for screen resize
    Dim spVSet As New VSplit
    Dim spHSet As New HSplit

    ' Private variables to keep track of select grid

    ' Select  Column
    Const pFLXSELECTFIELDNAME = 0
    ''' <summary>
    ''' Indexes of the two display grid columns created in SetupFlexGrids.
    ''' </summary>
    Const pFLXSELECTTITLE = 1

    ' Where Columns
    Const pFLXFILTERBEGINGROUP = 0
    ''' <summary>
    ''' Indexes of the where grid columns created in SetupFlexGrids. The code uses the literal
    ''' numbers, so any column change must update both.
    ''' </summary>
    Const pFLXFILTERFIELDNAME = 1
    Const pFLXFILTEROPERATION = 2
    Const pFLXFILTERVALUE = 3
    Const pFLXFILTEROPERATOR = 4
    Const pFLXFILTERENDGROUP = 5
    Const pFLXFILTERMAXCOLS = 6

    ' Keep track of the last grid so we
    ' can bring up properties on the right row
    Dim pstrLastGridName As String

    ' Storage objects for each grid so we can add or
    ' delete information
    Dim colWhere As New Collection
    ''' <summary>
    ''' colWhere and colSelect are kept parallel to flxWhere and flxSelect rows: item i is grid row
    ''' i - 1. Every add, remove, move and restore keeps that order.
    ''' </summary>
    Dim colSelect As New Collection

    ' Last mouse position
    Dim pintLastX As Integer
    Dim pintLastY As Integer

    ''' <summary>
    ''' True from the moment a drag starts until the MouseUp of the control that began it.
    ''' </summary>
    Dim pbolDragging As Boolean

    ''' <summary>
    ''' Holds the drag source. DragEnter and DragDrop accept or refuse by its Name.
    ''' </summary>
    Dim m_objDraggedControl As Object
    Dim m_strTitle As String = ""

    ' Current query id, keyed by the saved query row id
    Default Public Property QueryID(ByVal v_lngQueryRowID As Long) As String
        Get
            ' The index is ignored on Get, so Me(0) and Me(n) read the same query id.
            Return m_strQueryID
        End Get
        Set(value As String)
            m_strQueryID = value
            m_lngQueryRowID = v_lngQueryRowID
            ' The parent title gets " (id)" appended only when the row id is above 0. Me(0) = ""
            ' therefore shows the bare title.
            RaiseEvent FillParentTitle(CStr(m_strTitle & IIf(m_lngQueryRowID > 0, " (" & m_strQueryID & ")", "")))
        End Set
    End Property

    Private Sub Add2Select()
        ' Check for a valid row
        Dim obj As New clsSelect

        ' Only nodes whose tag passes this test are added. The tag is then used as the key into
        ' objQBFields.
        If NC(treeFields.SelectedNode.Tag) >= 0 Then
            Dim objQBField As clsQBField
            objQBField = CType(objQBFields.Item(treeFields.SelectedNode.Tag), clsQBField)

            ' Add it to the select grid
            Dim Row As DataGridViewRow
            Row = New DataGridViewRow
            Row.Height = 17
            Row.CreateCells(Me.flxSelect)
            Row.DefaultCellStyle.BackColor = SystemColors.Window
            Row.Cells(0).Value = CC(objQBField.FieldDesc)
            Row.Cells(1).Value = CC(objQBField.FieldDesc)
            ' The row tag keeps the field key so the row can be traced back to its field.
            Row.Tag = treeFields.SelectedNode.Tag
            Me.flxSelect.Rows.Add(Row)

            ' Put display info in the collection
            obj.FieldID = CLng(treeFields.SelectedNode.Tag)
            obj.Title = CC(objQBField.FieldDesc)
            obj.FieldName = treeFields.SelectedNode.Text
            obj.FieldType = CC(objQBField.FieldType)
            ' The new item's 0-based position, equal to its grid row index.
            obj.FieldOrder = Me.flxSelect.Rows.Count - 1
            colSelect.Add(obj, Nothing, Nothing, Nothing)

            m_blnModified = True

            ' The selection is cleared after each add, so properties and remove need a row picked
            ' by the user.
            If Me.flxSelect.SelectedRows.Count > 0 Then
                Me.flxSelect.SelectedRows.Item(0).Selected = False
            End If

        End If
    End Sub

    Public Function OK2Exit() As Boolean

        Dim intResponse As Integer

        ' Returns True only when nothing is modified or the user answers No. Yes runs SaveQuery
        ' and still returns False, as does Cancel.
        OK2Exit = True

        If m_blnModified Then

            intResponse = MsgBox("Do you wish to save your changes?", MsgBoxStyle.YesNoCancel, m_strTitle)

            If intResponse = MsgBoxResult.Yes Then
                SaveQuery()
                OK2Exit = False

            ElseIf intResponse = MsgBoxResult.Cancel Then
                OK2Exit = False
            End If
        End If

    End Function

    Private Sub Add2Where()
        ' Check for a valid row

        Dim obj As New clsWhere
        Dim objQBField As clsQBField

        If NC(treeFields.SelectedNode.Tag) >= 0 Then

            ' Get the row with the properties
            objQBField = CType(objQBFields.Item(treeFields.SelectedNode.Tag), clsQBField)

            ' Add it to the where grid
            With flxWhere
                Dim Row As DataGridViewRow
                Row = New DataGridViewRow
                Row.Height = 17
                Row.CreateCells(Me.flxWhere)
                Row.DefaultCellStyle.BackColor = SystemColors.Window
                ' A new filter row fills only the field name. Condition, value and link come from
                ' the properties form.
                Row.Cells(1).Value = CC(objQBField.FieldDesc)
                Row.Tag = treeFields.SelectedNode.Tag
                Me.flxWhere.Rows.Add(Row)
            End With

            ' Put filter info in the collection
            obj.FieldID = CLng(treeFields.SelectedNode.Tag)
            obj.FieldName = CC(objQBField.FieldDesc)
            ' Any check type other than "Y" is stored as "N".
            obj.CheckType = CStr(IIf(CC(objQBField.CheckType) = "Y", "Y", "N"))
            obj.FieldType = CC(objQBField.FieldType)

            colWhere.Add(obj, Nothing, Nothing, Nothing)

            m_blnModified = True

            If Me.flxWhere.SelectedRows.Count > 0 Then
                Me.flxWhere.SelectedRows.Item(0).Selected = False
            End If

        End If
    End Sub

    ''' <summary>
    ''' Runs only when the query is valid. Otherwise the validation message is shown and the control
    ''' stays open.
    ''' </summary>
    Public Sub BuildSearchSQL()
        ' Generate the where clause
        Dim strSelect As String
        Dim strWhereClause As String
        If ValidSQL() Then
            strWhereClause = WhereClause

            strSelect = CommonQuery.BuildSQLString(intDBType, objRefCommonDB, TableNumber, colSelect,
                                                   colWhere, objQBFields, "", SQLFrom, strWhereClause,
                                                   CrystalReportsFormatted, "", UseWhereForJoins)

            ' SQLWhere is filled before CommandExit is raised, so the parent can read it in its
            ' handler.
            SQLWhere = strWhereClause
            RaiseEvent CommandExit()
        End If
    End Sub

    ''' <summary>
    ''' Hands the same collections and settings to the file output form, but only when the query is
    ''' valid.
    ''' </summary>
    Private Sub DumpFile()
        ' Save to text file command button

        If ValidSQL() Then

            ' Load the file output form
            Dim objFileOutput As New frmFileOutput

            With objFileOutput
                .objSWCommonDB = objSWCommonDB
                .objRefCommonDB = objRefCommonDB

                .objQBFields = objQBFields
                .TableNumber = TableNumber

                .colSelect = colSelect
                .colWhere = colWhere
                .WhereClause = WhereClause
                .UseWhereForJoins = UseWhereForJoins
                .intDBType = intDBType

                .ShowDialog()
            End With
        End If
    End Sub

    Private Sub MoveSelect(ByVal v_intRow As Integer, ByVal v_blnMoveUp As Boolean)
        Dim colTemp As New Collection
        Dim rowTemp As DataGridViewRow
        Dim i As Integer

        ' Moving the top row up or the bottom row down does nothing. These exits also ensure
        ' colSelect(i + 1) always exists in the swap below.
        If (v_intRow = 0 And v_blnMoveUp) Then Exit Sub

        If ((v_intRow = Me.flxSelect.Rows.Count - 1) And (Not v_blnMoveUp)) Then Exit Sub

        Dim j As Integer
        ' Remembers the selected grid row so it can be reselected one place up or down after the
        ' grid is rebuilt.
        j = flxSelect.SelectedRows.Item(0).Index

        ' Update the values in the select collection
        For i = 1 To colSelect.Count

            ' Swapping with the neighbour: moving up swaps items v_intRow and v_intRow + 1
            ' (1-based), moving down swaps v_intRow + 1 and v_intRow + 2. For example, moving grid
            ' row 2 up adds collection items 3 then 2 when i = 2, so rows 0, 1, 2, 3 become 0, 2,
            ' 1, 3.
            If (i = v_intRow + 1 And Not v_blnMoveUp) Or (i = v_intRow And v_blnMoveUp) Then
                colTemp.Add(colSelect(i + 1), Nothing, Nothing, Nothing)
                colTemp.Add(colSelect(i), Nothing, Nothing, Nothing)
                ' Skips the item already copied in the swap, so no field is added twice. Changing
                ' the For counter inside the loop is what makes the collection keep its length.
                i = i + 1

            Else
                colTemp.Add(colSelect(i), Nothing, Nothing, Nothing)
            End If
        Next i

        colSelect = New Collection
        colSelect = colTemp
        colTemp = Nothing

        ' Update the values in the select grid
        With flxSelect
            Me.flxSelect.Rows.Clear()

            ' Alter what is in the grid

            For i = 1 To colSelect.Count
                rowTemp = New DataGridViewRow
                rowTemp.Height = 17
                rowTemp.CreateCells(Me.flxSelect)
                rowTemp.DefaultCellStyle.BackColor = SystemColors.Window
                ' Rebuilt rows take cell 0 from FieldName and cell 1 from Title, then FieldOrder
                ' is renumbered from 0 to match the new row position.
                rowTemp.Cells(0).Value = colSelect.Item(i).FieldName
                rowTemp.Cells(1).Value = colSelect.Item(i).Title
                rowTemp.Tag = colSelect.Item(i).FieldID
                Me.flxSelect.Rows.Add(rowTemp)
                ' Make sure the sort is proper
                colSelect.Item(i).FieldOrder = i - 1
            Next i
            ' Set the selected row to the prior position
            Me.flxSelect.Rows.Item(j + IIf(v_blnMoveUp, -1, 1)).Selected = True
        End With

        m_blnModified = True

    End Sub

    Private Sub NewQuery()
        ' Clear out everything in the query builder
        Dim intCount As Integer
        Dim v_blnClear As Boolean = True

        ' A display grid with one row or none is cleared without asking.
        If flxSelect.Rows.Count > 1 Then
            v_blnClear = (MsgBox("Clear Current Fields?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, IIf(SearchOnly, "Advanced Search", m_strTitle)) = MsgBoxResult.Yes)

        End If

        ' Only when the clear goes ahead are the properties reloaded for row id 0 and the modified
        ' flag reset.
        If v_blnClear Then
            With flxSelect
                .Rows.Clear()
                ' The loop bound is fixed at the starting Count, so removing item 1 that many
                ' times empties the collection.
                For intCount = 1 To colSelect.Count
                    colSelect.Remove(1)
                Next intCount
            End With

            With Me.flxWhere
                .Rows.Clear()
                For intCount = 1 To colWhere.Count
                    colWhere.Remove(1)
                Next intCount
            End With

            ' Load the properties
            CommonQuery.LoadProperties(objQBCommonDB, m_arsQBProperties, 0, TableNumber)

            m_blnModified = False
        End If
    End Sub

    Private Sub OpenQuery()
        ' Load the open query form
        Dim objOpenQuery As New frmOpenQuery

        With objOpenQuery
            .objQBCommonDB = objQBCommonDB
            .QBParent = Me
            .TableNumber = TableNumber
            .SearchOnly = SearchOnly

            .ShowDialog()
        End With
    End Sub

    ''' <summary>
    ''' Reloads properties and display fields for the given saved query row, then rebuilds the grid
    ''' from colSelect. This leaves nothing pending to save.
    ''' </summary>
    Public Sub RestoreSelect(v_lngQBProp_RowID As Long)

        ' Restore the Select from an existing saved query

        Dim intCount As Integer
        Dim Row As DataGridViewRow
        Dim obj As clsSelect

        ' *** Load the multi-project properties ***
        CommonQuery.LoadProperties(objQBCommonDB, m_arsQBProperties, v_lngQBProp_RowID, TableNumber)

        ' *** Initiate the the selected elements ***
        CommonQuery.RestSelect(objQBCommonDB, intDBType, objQBFields, colSelect, v_lngQBProp_RowID,
            TableNumber, SearchOnly)

        ' Fill the flex grid with the colSelect items

        With Me.flxSelect
            .Rows.Clear()

            For intCount = 1 To colSelect.Count
                obj = CType(colSelect.Item(intCount), clsSelect)
                Row = New DataGridViewRow
                Row.Height = 17
                Row.CreateCells(Me.flxSelect)
                Row.DefaultCellStyle.BackColor = SystemColors.Window
                Row.Cells(0).Value = obj.FieldName
                Row.Cells(1).Value = obj.Title
                Row.Tag = obj.FieldID
                Me.flxSelect.Rows.Add(Row)
            Next intCount
        End With
        ' A freshly restored query counts as unmodified.
        m_blnModified = False

    End Sub

    Public Sub RestoreWhere(v_lngQBProp_RowID As Long)

        ' Restore the Where from an existing saved query
        Dim intCount As Integer
        Dim obj As clsWhere

        '   Load the queries into the Where grid

        CommonQuery.RestWhere(objQBCommonDB, objQBFields, colWhere, v_lngQBProp_RowID,
            TableNumber, SearchOnly)

        With Me.flxWhere
            .Rows.Clear()

            For intCount = 1 To colWhere.Count
                obj = CType(colWhere.Item(intCount), clsWhere)

                Dim Row As DataGridViewRow
                Row = New DataGridViewRow
                Row.Height = 17
                Row.CreateCells(Me.flxWhere)
                Row.DefaultCellStyle.BackColor = SystemColors.Window
                Row.Cells(1).Value = obj.FieldName
                Row.Cells(2).Value = obj.Operation
                Row.Cells(4).Value = obj.Operator_

                ' Date needs special format for date filters
                If CStr(obj.FieldType) = "D" Then
                    ' Date filters show as a short date. Other types show the value as stored.
                    Row.Cells(3).Value = CStr(Format(obj.Value, "Short Date"))
                Else
                    Row.Cells(3).Value = obj.Value
                End If

                ' Begin/End Group
                Row.Cells(0).Value = IIf(obj.BeginGroup, "(", "")
                ' Cell 0 shows "(" for a begin group and cell 5 ")" for an end group.
                Row.Cells(5).Value = IIf(obj.EndGroup, ")", "")

                ' This is a Date or No Value Filter
                If obj.CurrDatePlus Then
                    ' Offset dates show as Year(n), Month(n), Day(n) or Now() + n, overriding the
                    ' short date text set above. mnuFilterProperties builds the same strings.
                    Select Case obj.DateType
                        Case "Y"
                            Row.Cells(3).Value = "Year(" & obj.Value & ")"
                        Case "M"
                            Row.Cells(3).Value = "Month(" & obj.Value & ")"
                        Case "D"
                            Row.Cells(3).Value = "Day(" & obj.Value & ")"
                        Case Else
                            Row.Cells(3).Value = "Now() + " & obj.Value
                    End Select
                End If

                Row.Tag = obj.FieldID
                Me.flxWhere.Rows.Add(Row)

            Next intCount
        End With
        m_blnModified = False

    End Sub

    Private Sub SaveQuery()
        ' Save the current query to the database
        ' Load the open query form

        If ValidSQL() Then

            Dim frmSave As New frmSaveQuery

            With frmSave
                .objQBCommonDB = objQBCommonDB
                .QBParent = Me

                .SearchOnly = SearchOnly

                .QueryID = m_strQueryID
                .QueryRowID = m_lngQueryRowID

                .TableNumber = TableNumber
                .ShowDialog()
            End With
        End If

    End Sub

    Private Sub RunQuery()
        ' Run the current query
        Dim objData As Object
        Dim objResults As frmQuery

        Dim strSelect As String
        Dim strMessage As String
        Dim strSQL As String

        Dim obj As clsSelect
        Dim Row As DataGridViewRow
        Dim intCount As Integer

        ' Init data variables
        objData = Nothing
        strSQL = ""

        ' Disable the control
        Me.Enabled = False
        ' The control is disabled first, and every later exit jumps to Exiting so it is always
        ' re-enabled and the status panel hidden.
        Application.DoEvents()

        ' Validate the fields
        If ValidSQL() Then

            ' Put the wait label in the middle of the control
            fraStatus.Top = CInt((Me.Height / 2) - (fraStatus.Height / 2))
            ' With the designer sizes, Top = 441/2 - 24/2 = 208.5, which CInt rounds to 208, and
            ' Left = 754/2 - 201/2 = 276.5, which rounds to 276.
            fraStatus.Left = CInt((Me.Width / 2) - (fraStatus.Width / 2))

            ' Show the wait label
            lblStatus.Text = "Retrieving Data..."
            fraStatus.Visible = True
            Application.DoEvents()

            ' Get the record count first ( check to see if we have more than 200 records )
            strSelect = CommonQuery.BuildSQLString(intDBType, objRefCommonDB, TableNumber, colSelect, colWhere,
                                                   objQBFields, strSQL, "",
                                                   WhereClause, False, "", UseWhereForJoins)

            ' Get the data
            If objSWCommonDB.OpenSQL(strSQL, objData, Nothing, False) Then
                ' objData(0, 0) from this first query is read as the row count. Above 200 rows the
                ' user must confirm before the full query runs.
                If Not IsNothing(objData) Then
                    ' Check the number of records
                    If objData(0, 0) > 200 Then
                        strMessage = "There are " & objData(0, 0) & " Records to Retrieve!  Continue??"
                        If MsgBox(strMessage, MsgBoxStyle.YesNo Or MsgBoxStyle.Critical Or MsgBoxStyle.Question, m_strTitle) _
                          = CInt(MsgBoxResult.No) Then
                            GoTo Exiting
                        End If
                    End If
                End If
            Else
                ' If the count query fails, the run stops with no message.
                GoTo Exiting
            End If

            ' Create the SQL string
            On Error Resume Next

            ' Errors from here to the OpenSQL result are suppressed, so a failure shows up as a
            ' False return and Err.Description is reported below.
            strSelect = CommonQuery.BuildSQLString(intDBType, objRefCommonDB, TableNumber, colSelect, colWhere,
                                                   objQBFields, strSQL, SQLFrom, WhereClause,
                                                   CrystalReportsFormatted, "", UseWhereForJoins)

            ' Get the data
            If objSWCommonDB.OpenSQL(strSelect, objData, Nothing, False) Then
                ' Error trapping is turned back on as soon as the open succeeds, so faults while
                ' building the results form are not hidden.
                On Error GoTo 0
                ' Bind the form to the data
                lblStatus.Text = "Building Grid..."
                Application.DoEvents()

                objResults = New frmQuery

                objResults.TableNumber = TableNumber

                objResults.objSWCommonDB = objSWCommonDB
                objResults.arrData = objData
                ' The results form receives this same colSelect object, and after it closes the
                ' display grid is rebuilt from the collection.
                objResults.colSelect = colSelect
                objResults.m_arsQBProperties = m_arsQBProperties
                objResults.ShowDialog()

                fraStatus.Visible = False
                Application.DoEvents()

                With flxSelect
                    flxSelect.Rows.Clear()

                    For intCount = 1 To colSelect.Count
                        obj = CType(colSelect.Item(intCount), clsSelect)
                        Row = New DataGridViewRow
                        Row.Height = 17
                        Row.CreateCells(Me.flxSelect)
                        Row.DefaultCellStyle.BackColor = SystemColors.Window
                        Row.Cells(0).Value = obj.FieldName
                        Row.Cells(1).Value = obj.Title
                        Row.Tag = obj.FieldID
                        Me.flxSelect.Rows.Add(Row)
                    Next intCount
                End With
            Else
                MsgBox(Err.Description)
                On Error GoTo 0
            End If
        End If
' Every path through RunQuery, including a failed validation, ends here.
Exiting:
        fraStatus.Visible = False

        Me.Enabled = True
        Application.DoEvents()

    End Sub

    ''' <summary>
    ''' Saves the display part under the given key. The row id is passed ByRef straight through to
    ''' SaveSelect.
    ''' </summary>
    Public Sub SelectSave(ByVal cKey As String, ByRef r_blnQBProp_RowID As Long)

        ' Saves the select information
        CommonQuery.SaveSelect(objQBCommonDB, intDBType, m_arsQBProperties,
            objQBFields, colSelect, cKey, r_blnQBProp_RowID, TableNumber, Flags,
            SearchOnly)

        ' No Modifications are pending
        m_blnModified = False

    End Sub

    Private Sub SetupFlexGrids()
        ' Set up the flex grids for columns, widths, ect.
        Dim obj As DataGridViewColumn

        ' Setup the select grid

        With flxSelect
            ' Clearing the columns replaces the designer columns with the layout the index
            ' constants describe.
            .Columns.Clear()
            .Rows.Clear()

            ' Set formatting
            .RowHeadersWidth = 7

            ' Set the column widths
            obj = New DataGridViewColumn
            obj.HeaderText = "Display Field Name"
            obj.Width = 167
            obj.CellTemplate = New DataGridViewTextBoxCell
            .Columns.Add(obj)

            obj = New DataGridViewColumn
            obj.HeaderText = "Column Title"
            obj.Width = 167
            obj.CellTemplate = New DataGridViewTextBoxCell
            .Columns.Add(obj)

        End With

        ' Setup the where grid

        With Me.flxWhere
            .Columns.Clear()
            .Rows.Clear()

            ' Set formatting
            .RowHeadersWidth = 7

            ' Set the column widths
            obj = New DataGridViewColumn
            ' "B" and "E" are the begin and end group columns, holding "(" and ")".
            obj.HeaderText = "B"
            obj.Width = 13
            obj.CellTemplate = New DataGridViewTextBoxCell
            .Columns.Add(obj)

            obj = New DataGridViewColumn
            obj.HeaderText = "Filter Field Name"
            obj.Width = 167
            obj.CellTemplate = New DataGridViewTextBoxCell
            .Columns.Add(obj)

            obj = New DataGridViewColumn
            obj.HeaderText = "Condition"
            obj.Width = 51
            obj.CellTemplate = New DataGridViewTextBoxCell
            .Columns.Add(obj)

            obj = New DataGridViewColumn
            obj.HeaderText = "Value"
            obj.Width = 133
            obj.CellTemplate = New DataGridViewTextBoxCell
            .Columns.Add(obj)

            obj = New DataGridViewColumn
            obj.HeaderText = "Link"
            obj.Width = 50
            obj.CellTemplate = New DataGridViewTextBoxCell
            .Columns.Add(obj)

            obj = New DataGridViewColumn
            obj.HeaderText = "E"
            obj.Width = 13
            obj.CellTemplate = New DataGridViewTextBoxCell
            .Columns.Add(obj)
        End With
    End Sub

    Private Function ValidSQL() As Boolean

        Dim i As Integer
        Dim intTotalRows As Integer
        Dim blnGroup As Boolean

        ValidSQL = False

        blnGroup = False

        ' No fields selected
        If SearchOnly = False Then
            ' Search-only mode has no display grid, so there only the filter is checked.
            If Me.flxSelect.Rows.Count = 0 Then
                MsgBox("Please Select a Field To Display!", _
                MsgBoxStyle.Exclamation, "Input Error")
                If Me.flxSelect.Enabled Then Me.flxSelect.Focus()
                Exit Function
            End If
        End If

        ' total rows in the where collection:
        intTotalRows = colWhere.Count

        ' Check to see if the user entered an operator when
        ' it was supposed to be entered
        For i = 1 To intTotalRows

            ' Rules enforced: every filter row needs a condition, every row but the last needs a
            ' link, and groups may not nest. An empty filter list passes these checks.
            If Len(Trim(colWhere.Item(i).Operation)) = 0 Then
                MsgBox("Condition Required!", _
                MsgBoxStyle.Exclamation, "Input Error")

                ' The collection is 1-based and grid rows are 0-based, so item i is grid row i -
                ' 1.
                Me.flxWhere.Rows.Item(i - 1).Selected = True   ' Current Row
                If Me.flxWhere.Enabled Then Me.flxWhere.Focus()
                Exit Function
            End If

            ' Check to see if the user has entered all links
            ' (every row but the last needs one)
            If (i < intTotalRows) Then
                If Len(Trim(colWhere.Item(i).Operator_)) = 0 Then
                    MsgBox("Link Search Criteria Required!", _
                    MsgBoxStyle.Exclamation, "Input Error")
                    Me.flxWhere.Rows.Item(i - 1).Selected = True   ' Current Row
                    If Me.flxWhere.Enabled Then Me.flxWhere.Focus()
                    Exit Function
                End If
            End If

            ' A row may both begin and end a group, because the begin is checked before the end in
            ' the same pass. For example, "(A) AND (B)" is valid, but "(A AND (B" fails at B.
            If colWhere.Item(i).BeginGroup Then

                ' We are beginning a group
                If Not blnGroup Then
                    blnGroup = True
                Else
                    MsgBox("End Group Required Before the Next Begin Group!", _
                    MsgBoxStyle.Exclamation, "Input Error")
                    Me.flxWhere.Rows.Item(i - 1).Selected = True
                    If (Me.flxWhere.Enabled And Me.flxWhere.Visible) Then Me.flxWhere.Focus()
                    Exit Function
                End If
            End If

            ' An end group with no open group is rejected here. A group still open after the last
            ' row is rejected after the loop.
            If colWhere.Item(i).EndGroup Then
                ' We are ending a group
                If blnGroup Then
                    blnGroup = False
                Else
                    MsgBox("Begin Group Required Before the Next End Group!", _
                    MsgBoxStyle.Exclamation, "Input Error")
                    Me.flxWhere.Rows.Item(i - 1).Selected = True
                    Me.flxWhere.Focus()
                    Exit Function
                End If
            End If
        Next

        ' See if we do not have a group ending
        If blnGroup Then
            MsgBox("End Group Required!", MsgBoxStyle.Exclamation, "Input Error")
            Me.flxWhere.Focus()

        Else
            ' Everything is OK
            ValidSQL = True
        End If

    End Function

    ''' <summary>
    ''' The last grid to get focus decides which properties form opens. The tree has no properties.
    ''' </summary>
    Private Sub DisplayProperties()
        ' Display properties for the last row from the last grid interacted with

        ' Determine what should be displayed
        Select Case pstrLastGridName
            Case "flxWhere"
                mnuFilterProperties()
            Case "flxSelect"
                mnuDisplayProperties()
            Case "treeFields"
        End Select
    End Sub

    Private Sub RemoveRow()
        ' Remove the last row from the last grid interacted with

        ' Determine what should be removed
        Select Case pstrLastGridName
            Case "flxWhere"
                mnuFilterRemove()
            Case "flxSelect"
                mnuDisplayRemove()
            Case "treeFields"
                MsgBox("Please select a display or filter field to delete!", MsgBoxStyle.OkOnly, m_strTitle)
        End Select

    End Sub

    ''' <summary>
    ''' Saves the filter part. Like SelectSave, it clears the pending changes flag.
    ''' </summary>
    Public Sub WhereSave(ByRef r_lngQBProp_RowID As Long)

        ' Saves the Where information
        CommonQuery.SaveWhere(objQBCommonDB, intDBType, objQBFields,
            colWhere, r_lngQBProp_RowID, TableNumber, SearchOnly)

        ' No Modifications are pending
        m_blnModified = False

    End Sub

    Private Sub flxSelect_DblClick(sender As Object, e As EventArgs) Handles flxSelect.DoubleClick
        mnuDisplayProperties()
    End Sub

    ''' <summary>
    ''' Only a drag that started in the tree adds a display field. Drops from either grid are
    ''' ignored here.
    ''' </summary>
    Private Sub flxSelect_DragDrop(sender As Object, e As DragEventArgs) Handles flxSelect.DragDrop
        ' The mouse down mouse move event handles dragging the
        ' control around. All we need to put here is the code to determine
        ' if the drop is valid

        If Not IsNothing(m_objDraggedControl) Then
            If m_objDraggedControl.Name = "treeFields" Then
                Add2Select()
            End If
        End If
    End Sub

    ''' <summary>
    ''' The copy effect is shown only for drags from the tree. Any other source leaves the effect at
    ''' None and the drop is refused.
    ''' </summary>
    Private Sub flxSelect_DragEnter(sender As Object, e As DragEventArgs) Handles flxSelect.DragEnter
        If Not IsNothing(m_objDraggedControl) Then
            If m_objDraggedControl.Name = "treeFields" Then
                e.Effect = DragDropEffects.Copy
            End If
        End If
    End Sub

    Private Sub flxSelect_GotFocus(sender As Object, e As EventArgs) Handles flxSelect.GotFocus
        ' The constructor sets "treeFields" as the default for this name.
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
    ''' SearchOnly, SearchOnlyAndHideApplyFilter, TableNumber and the database objects must be set
    ''' before Init. They are read here to build the layout and fields.
    ''' </summary>
    Public Sub Init()
        Dim eve As EventArgs

        ' Set up the screen split objects
        If SearchOnly = False Then

            ' Set up the splitter object
            With spVSet
                .HostPane = Me.picMain
                .LeftPane = Me.treeFields
                .RightPane = Me.picRight
                .SplitBar = Me.picVSplit
                .SplitOn = False
            End With

            With spHSet
                .HostPane = Me.picRight
                .TopPane = Me.flxSelect
                .BottomPane = Me.flxWhere
                .SplitBar = Me.picHSplit
                .SplitOn = False
            End With

            m_strTitle = "Query Builder"

        Else
            ' Set up the splitter object
            With spVSet
                .HostPane = Me.picMain
                .LeftPane = Me.treeFields
                .RightPane = Me.picRight
                .SplitBar = Me.picVSplit
                .SplitOn = False
            End With

            ' In search-only mode spHSet is never set up, and picRight_Resize sizes flxWhere
            ' directly instead.
            flxSelect.Visible = False
            picHSplit.Visible = False

            m_strTitle = "Advanced / Named Search"

        End If

        ' SetupFlexGrids must run before the fields and properties load, because it clears both
        ' grids.
        RaiseEvent FillParentTitle(m_strTitle)

        ' Set up the flex columns
        SetupFlexGrids()

        ' build the fields array
        objQBFields = CommonQuery.BuildQBFields(objRefCommonDB, TableNumber, treeFields, SearchOnly, LevelToShow, Not DefaultToTabOrder,
                                                    False, CrystalReportsFormatted, CustomHiddenFlags)

        ' *** Load the multi-project properties ***

        CommonQuery.LoadProperties(objQBCommonDB, m_arsQBProperties, 0, TableNumber)

        ' Setup the window for search only mode
        If SearchOnly Then

            ' Search-only mode hides every tool that needs the display grid.
            Me.cmdNew.Visible = False
            Me.cmdNewSep.Visible = False

            Me.cmdFile.Visible = False
            Me.cmdFileSep.Visible = False
            Me.cmdRun.Visible = False
            Me.cmdRunSep.Visible = False

            Me.cmdDisplayUp.Visible = False
            Me.cmdDisplayDown.Visible = False
            Me.cmdDisplaySep.Visible = False

            Me.cmdSortAlpha.Visible = False
            Me.cmdSortTab.Visible = False
            Me.cmdSortSep.Visible = False

            If SearchOnlyAndHideApplyFilter Then
                Me.cmdSaveExit.Visible = False
                Me.cmdSaveExitSep.Visible = False
            End If

        Else
            Me.cmdSaveExit.Visible = False
            Me.cmdSaveExitSep.Visible = False

            Me.cmdClear.Visible = False
            Me.cmdClearSep.Visible = False
        End If

        ' Hide/Show the help button
        Me.cmdHelp.Visible = (QBContextID > 0)

        ' Resize the control from the calling screen so that we have all the space
        ' to work with ( this may be an artifact of the control - you don't get
        ' any paint events so the resize has to be forced)
        eve = New EventArgs
        ' Forces a layout pass with the final sizes, since no resize may arrive after Init.
        UserControl_Resize(Me, eve)

    End Sub

    Private Sub treeFields_DblClick(sender As Object, e As EventArgs) Handles treeFields.DoubleClick
        If Not IsNothing(treeFields.SelectedNode) Then
            ' In search-only mode a double click adds a filter, since there is no display grid.
            If SearchOnly Then
                Add2Where()
            Else
                Add2Select()
            End If
        End If
    End Sub

    Private Sub UserControl_Resize(sender As Object, e As EventArgs) Handles MyBase.Resize
        ' Size the toolbar and main picturebox

        Dim intRBorder As Long
        Dim intBBorder As Long

        ' If the parent form borders are not available, 7 and 25 are used. For example, a 754 by
        ' 441 control then gets a 747 wide toolbar and a 740 by 391 main panel.
        If Not GetBorders(Me.ParentForm, intRBorder, intBBorder) Then
            intRBorder = 7
            intBBorder = 25
        End If

        QBToolBar.SetBounds(0, 0, CInt(Me.Width - intRBorder), QBToolBar.Height)
        ' Max keeps the main panel size from going negative when the control is smaller than the
        ' borders.
        picMain.SetBounds(0, QBToolBar.Height, CInt(Max(Me.Width - (intRBorder * 2), 0)), _
                    CInt(Max(Me.Height - QBToolBar.Height - intBBorder, 0)))

        ' Let the object handle the rest
        spVSet.ResizePanes()
    End Sub

    Private Sub mnuDisplayRemove()
        ' Remove a row from the display grid
        Dim intAns As Integer
        Dim Row As DataGridViewRow

        If flxSelect.SelectedRows.Count > 0 Then
            Row = flxSelect.SelectedRows.Item(0)
            With flxSelect
                intAns = CInt(MsgBox("Remove " & Row.Cells(0).Value & "?", MsgBoxStyle.OkCancel Or MsgBoxStyle.Critical Or MsgBoxStyle.Question,
                   "Remove Field"))
                If intAns = CInt(MsgBoxResult.Ok) Then
                    ' The collection item is removed while Row.Index is still valid. Once the row
                    ' leaves the grid its Index no longer points at the matching item.
                    colSelect.Remove(Row.Index + 1)
                    flxSelect.Rows.Remove(Row)
                    m_blnModified = True
                End If
            End With
        Else
            MsgBox("Please Select a Row!", MsgBoxStyle.Exclamation, "Remove")
        End If

    End Sub

    Private Sub mnuFilterProperties()
        ' Display filter properties
        Dim i As Integer,
            obj As clsQBField,
            objProperties As frmFilterFields,
            Row As DataGridViewRow

        Dim strSQL As String

        Dim arsTemp As CommonDBLayer.Arrayset = Nothing

        If flxWhere.SelectedRows.Count > 0 Then
            ' Converted to the 1-based index of colWhere for the selected row.
            i = CInt(flxWhere.SelectedRows.Item(0).Index) + 1

            Row = flxWhere.SelectedRows.Item(0)
            objProperties = New frmFilterFields
            With objProperties

                ' Get the field object
                obj = CType(objQBFields.Item(colWhere.Item(i).FieldID), clsQBField)

                ' Set up the table information
                .TableNumber = obj.Tab_LinkID
                .Col_ID = obj.Col_ID

                .CCombo = CC(obj.CCombo)

                ' Check for combos so the properties routine does not lookup the long names
                strSQL = ("SELECT RefParent.TableName, RefColumn.CName, RefParent.DefWhereClause, " _
                & "RefCombo.Combo_Tab_LinkID, RefCombo.Combo_Col_ID, " _
                & "RefCombo.Add_Col_ID, RefCombo.Col2Bind FROM RefCombo, RefParent, RefColumn " _
                & "WHERE RefCombo.Tab_LinkID = " & obj.Parent_Tab_LinkID & " AND RefCombo.Col_ID = " & obj.Parent_Col_ID _
                & " AND RefParent.Tab_LinkID = RefCombo.Combo_Tab_LinkID AND " _
                & "RefColumn.Tab_LinkID = RefParent.Tab_LinkID AND " _
                & "RefColumn.Col_ID = RefCombo.Combo_Col_ID AND RefCombo.Col2Bind = 'Y' ORDER BY RefCombo.Col2Bind DESC")

                ' If the parent column has a bound combo whose column is this field, the form is
                ' pointed at the parent table and column with CCombo "Y".
                If objRefCommonDB.OpenArraySet(strSQL, arsTemp) Then
                    If Not arsTemp.IsEmptySet Then
                        If arsTemp.DefField("Combo_Tab_LinkID").Value(-1) = obj.Tab_LinkID And
                           arsTemp.DefField("Combo_Col_ID").Value(-1) = obj.Col_ID And
                           arsTemp.DefField("Col2Bind").Value(-1) = "Y" Then
                            .TableNumber = obj.Parent_Tab_LinkID
                            .Col_ID = obj.Parent_Col_ID
                            .CCombo = "Y"
                        End If
                    End If
                End If

                ' Set up the database connections
                .objSWCommonDB = objSWCommonDB

                ' Set up the reference database connection
                .objRefCommonDB = objRefCommonDB

                ' Set up the values for the where clause and closing items
                .MaxRows = MaxRows
                .WildChar = WildChar
                .Flags = Flags
                .intDBType = intDBType
                .CrystalReportsFormatted = CrystalReportsFormatted

                ' Set the field name
                .FieldName = CStr(Row.Cells(1).Value)

                ' Set the field type
                .FieldType = colWhere.Item(i).FieldType

                .CheckType = colWhere.Item(i).CheckType

                ' A date field with a numeric value is treated as an offset from the current date.
                .CurrDatePlus = (colWhere.Item(i).FieldType = "D" _
                                And IsNumeric(colWhere.Item(i).Value))

                ' The type, check type, date flag and group flags are set before .Init. The
                ' operation, link and value are set after it, so keep that order.
                .BeginGroup = colWhere.Item(i).BeginGroup

                ' Set end grouping
                .EndGroup = colWhere.Item(i).EndGroup

                ' Initialize the form
                .Init()

                ' Set the operation
                .FieldOperation = CStr(Row.Cells(2).Value)

                ' Set the operator
                .FieldOperator = CStr(Row.Cells(4).Value)

                ' Set the value
                .FieldValue = colWhere.Item(i).Value

                ' and display the form
                .ShowDialog()

                ' Save the info back to the grid
                If .OK2Save Then
                    ' The grid cell and the colWhere item are both updated, so the two stay in
                    ' step.
                    Row.Cells(2).Value = .FieldOperation
                    colWhere.Item(i).Operation = .FieldOperation
                    Row.Cells(4).Value = .FieldOperator
                    colWhere.Item(i).Operator_ = .FieldOperator
                    colWhere.Item(i).CurrDatePlus = .CurrDatePlus
                    colWhere.Item(i).DateType = .DateType
                    colWhere.Item(i).Value = .FieldValue

                    If .CurrDatePlus Then
                        Dim CurrDatePlusFormatted As String
                        Select Case .DateType
                            Case "Y"
                                CurrDatePlusFormatted = "Year(" & .FieldValue & ")"
                            Case "M"
                                CurrDatePlusFormatted = "Month(" & .FieldValue & ")"
                            Case "D"
                                CurrDatePlusFormatted = "Day(" & .FieldValue & ")"
                            Case Else
                                CurrDatePlusFormatted = "Now() + " & .FieldValue
                        End Select
                        ' This display text must match the format used in RestoreWhere. A restored
                        ' query and an edited one then show the same values.
                        Row.Cells(3).Value = CurrDatePlusFormatted
                    Else
                        ' Date needs special format for date filters
                        If CStr(.FieldType) = "D" Then
                            Row.Cells(3).Value = CStr(Format(.FieldValue, "Short Date"))
                        Else
                            Row.Cells(3).Value = .FieldValue
                        End If
                    End If
                    ' Begin/End Group
                    Row.Cells(0).Value = CStr(IIf(.BeginGroup, "(", ""))
                    colWhere.Item(i).BeginGroup = .BeginGroup
                    Row.Cells(5).Value = CStr(IIf(.EndGroup, ")", ""))
                    colWhere.Item(i).EndGroup = .EndGroup
                    m_blnModified = True
                End If
            End With
        Else
            MsgBox("Please Select a Row!", MsgBoxStyle.Exclamation, "Properties")
        End If

    End Sub

    Private Sub mnuDisplayProperties()
        Dim i As Integer
        Dim objProperties As frmDisplayFields
        objProperties = New frmDisplayFields

        Dim Row As DataGridViewRow

        ' Display properties for a row

        ' Get display properties
        If flxSelect.SelectedRows.Count > 0 Then
            i = CInt(flxSelect.SelectedRows.Item(0).Index) + 1
            Row = flxSelect.SelectedRows.Item(0)
            With objProperties

                .objRefCommonDB = Me.objRefCommonDB

                ' Get the name and set the properties
                .FieldName = CStr(Row.Cells(0).Value)
                .FieldTitle = colSelect.Item(i).Title
                .FieldSize = colSelect.Item(i).Size
                .FieldSort = colSelect.Item(i).Sort
                ' FieldType is passed in for display only and is not written back on save.
                .FieldType = colSelect.Item(i).FieldType
                .FieldFormat = colSelect.Item(i).FieldFormat
                .FieldAgg = colSelect.Item(i).Aggregate
                .FieldNumChars = colSelect.Item(i).NumChars
                .FmtDecDigits = colSelect.Item(i).FmtDecDigits
                .FmtIntDigits = colSelect.Item(i).FmtIntDigits
                .LeadingZeros = colSelect.Item(i).LeadingZeros

                ' Display
                .ShowDialog()


                ' Save the info back to the grid
                If .OK2Save Then
                    ' Only the title is shown in the grid. The other properties live in the
                    ' colSelect item alone.
                    Row.Cells(1).Value = .FieldTitle
                    colSelect.Item(i).Title = .FieldTitle
                    colSelect.Item(i).Size = .FieldSize
                    colSelect.Item(i).Sort = .FieldSort
                    colSelect.Item(i).FieldFormat = .FieldFormat
                    colSelect.Item(i).Aggregate = .FieldAgg
                    colSelect.Item(i).NumChars = .FieldNumChars
                    colSelect.Item(i).FmtDecDigits = .FmtDecDigits
                    colSelect.Item(i).FmtIntDigits = .FmtIntDigits
                    colSelect.Item(i).LeadingZeros = .LeadingZeros
                    ' Save the info back to the grid
                    m_blnModified = True

                End If
            End With

        Else
            MsgBox("Please Select a Row!", MsgBoxStyle.Exclamation, "Properties")
        End If

    End Sub

    Private Sub mnuFilterRemove()
        ' Remove an item from the filter grid
        Dim intAns As Integer
        Dim Row As DataGridViewRow

        If flxWhere.SelectedRows.Count > 0 Then
            Row = flxWhere.SelectedRows.Item(0)
            With flxWhere
                intAns = CInt(MsgBox("Remove " & Row.Cells(1).Value & "?", MsgBoxStyle.OkCancel Or MsgBoxStyle.Critical Or MsgBoxStyle.Question,
                   "Remove Field"))
                If intAns = CInt(MsgBoxResult.Ok) Then
                    ' Same order as the display remove: the collection item is removed first,
                    ' using the row index plus one, then the grid row.
                    colWhere.Remove(Row.Index + 1)
                    ' Change criteria info
                    flxWhere.Rows.Remove(Row)
                    m_blnModified = True
                End If
            End With
        Else
            MsgBox("Please Select a Row!", MsgBoxStyle.Exclamation, "Remove")
        End If
    End Sub

    Private Sub picRight_Resize(sender As Object, e As EventArgs) Handles picRight.Resize
        If (Not SearchOnly) Then
            spHSet.ResizePanes()
        Else
            ' Inset by 3 pixels so the grid border stays visible.
            flxWhere.SetBounds(0, 0, picRight.Width - 3, picRight.Height) ' Inset so we can see the border
        End If

    End Sub

    Private Sub picVSplit_MouseDown(sender As Object, e As MouseEventArgs) Handles picVSplit.MouseDown
        ' Start moving the splitter
        spVSet.SplitOn = True

    End Sub

    Private Sub picVSplit_MouseMove(sender As Object, e As MouseEventArgs) Handles picVSplit.MouseMove
        ' Move the splitter
        If spVSet.SplitOn Then
            ' The split moves only while the button that set SplitOn is held.
            spVSet.ResizePanes(e.X)
        End If
    End Sub

    Private Sub picVSplit_MouseUp(sender As Object, e As MouseEventArgs) Handles picVSplit.MouseUp
        ' Stop movng the splitter
        If spVSet.SplitOn Then
            spVSet.ResizePanes(e.X)
            spVSet.SplitOn = False
        End If
    End Sub

    Private Sub picHSplit_MouseDown(sender As Object, e As MouseEventArgs) Handles picHSplit.MouseDown
        ' Start moving the splitter
        spHSet.SplitOn = True
    End Sub

    Private Sub picHSplit_MouseMove(sender As Object, e As MouseEventArgs) Handles picHSplit.MouseMove
        ' Move the splitter
        If spHSet.SplitOn Then
            spHSet.ResizePanes(e.Y)
        End If
    End Sub

    Private Sub picHSplit_MouseUp(sender As Object, e As MouseEventArgs) Handles picHSplit.MouseUp
        ' Stop moving the splitter
        If spHSet.SplitOn Then
            spHSet.ResizePanes(e.Y)
            spHSet.SplitOn = False
        End If
    End Sub

    Private Sub treeFields_DragDrop(sender As Object, e As DragEventArgs) Handles treeFields.DragDrop
        ' The mouse down mouse move event handles dragging the
        ' control around. All we need to put here is the code to determine
        ' if the drop is valid

        If Not IsNothing(m_objDraggedControl) Then
            ' A grid row dragged back onto the tree removes the selected row of that grid, after
            ' the usual confirmation.
            If m_objDraggedControl.Name = "flxSelect" OrElse m_objDraggedControl.Name = "flxWhere" Then

                ' We are dragging from a grid back to the tree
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
            If m_objDraggedControl.Name = "flxSelect" OrElse m_objDraggedControl.Name = "flxWhere" Then

                ' We are dragging from a grid back to the tree
                e.Effect = DragDropEffects.Copy
            End If
        End If
    End Sub

    Private Sub treeFields_ItemDrag(sender As Object, e As ItemDragEventArgs) Handles treeFields.ItemDrag
        ' Do Nothing now, but keep the event code in case we need it later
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

    Private Sub cmdNew_Click(sender As Object, e As EventArgs) Handles cmdNew.Click
        ' The id and row id are cleared before NewQuery asks anything, so they are reset even if
        ' the user declines to clear the fields.
        Me(0) = ""
        NewQuery()
    End Sub

    Private Sub cmdSave_Click(sender As Object, e As EventArgs) Handles cmdSave.Click
        SaveQuery()
    End Sub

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

    Private Sub cmdDisplayDown_Click(sender As Object, e As EventArgs) Handles cmdDisplayDown.Click
        If flxSelect.SelectedRows.Count > 0 Then
            MoveSelect(flxSelect.SelectedRows.Item(0).Index, False)
        End If
    End Sub

    Private Sub cmdDisplayUp_Click(sender As Object, e As EventArgs) Handles cmdDisplayUp.Click
        If Me.flxSelect.SelectedRows.Count > 0 Then
            MoveSelect(flxSelect.SelectedRows.Item(0).Index, True)
        End If
    End Sub

    Private Sub cmdSQL_Click(sender As Object, e As EventArgs) Handles cmdSQL.Click
        ' Generate the where clause
        Dim objSQL As frmSQL
        Dim strWhereClause As String

        If ValidSQL() Then
            strWhereClause = WhereClause

            objSQL = New frmSQL
            With objSQL
                ' The SQL preview always uses the unformatted form (False), whatever
                ' CrystalReportsFormatted is.
                .SQLString = CommonQuery.BuildSQLString(intDBType, objRefCommonDB, TableNumber, colSelect,
                                                        colWhere, objQBFields, "", SQLFrom, strWhereClause,
                                                        False, "",
                                                        UseWhereForJoins)
                .ShowDialog()
            End With
        End If
    End Sub

    Private Sub cmdClear_Click(sender As Object, e As EventArgs) Handles cmdClear.Click
        ' Clear the where grid

        ' Clear current filter
        If MsgBox("Clear current filter?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, m_strTitle) = MsgBoxResult.Yes Then

            ' The collection and grid are both emptied, and the change counts as a modification.
            Do While colWhere.Count >= 1
                colWhere.Remove(1)
            Loop

            Me.flxWhere.Rows.Clear()
            m_blnModified = True
        End If

    End Sub

    ''' <summary>
    ''' The display and filter are cleared because their items hold keys into objQBFields, which is
    ''' rebuilt here.
    ''' </summary>
    Private Sub cmdSortAlpha_Click(sender As Object, e As EventArgs) Handles cmdSortAlpha.Click
        If MsgBox("Current display and filter must be cleared before sorting!  " & "Clear display and filter?",
                  MsgBoxStyle.YesNo + MsgBoxStyle.Question, m_strTitle) = MsgBoxResult.Yes Then
            With Me
                Do While colSelect.Count >= 1
                    colSelect.Remove(1)
                Loop

                .flxSelect.Rows.Clear()

                Do While colWhere.Count >= 1
                    colWhere.Remove(1)
                Loop

                .flxWhere.Rows.Clear()
                ' True sorts the field tree alphabetically and False keeps tab order, matching the
                ' Not DefaultToTabOrder passed in Init.
                objQBFields = CommonQuery.BuildQBFields(objRefCommonDB, TableNumber, treeFields, SearchOnly, LevelToShow, True, False,
                                                            CrystalReportsFormatted, CustomHiddenFlags)

            End With
        End If
    End Sub

    Private Sub cmdSortTab_Click(sender As Object, e As EventArgs) Handles cmdSortTab.Click
        If MsgBox("Current display and filter must be cleared before sorting!  " & "Clear display and filter?",
                  MsgBoxStyle.YesNo + MsgBoxStyle.Question, m_strTitle) = MsgBoxResult.Yes Then
            With Me
                Do While colSelect.Count >= 1
                    colSelect.Remove(1)
                Loop

                .flxSelect.Rows.Clear()
                Do While colWhere.Count >= 1
                    colWhere.Remove(1)
                Loop

                .flxWhere.Rows.Clear()
                objQBFields = CommonQuery.BuildQBFields(objRefCommonDB, TableNumber, treeFields, SearchOnly, LevelToShow, False, False,
                                                            CrystalReportsFormatted, CustomHiddenFlags)

            End With
        End If
    End Sub

    Private Sub cmdExit_Click(sender As Object, e As EventArgs) Handles cmdExit.Click
        RaiseEvent CommandExit()
    End Sub

    Private Sub cmdHelp_Click(sender As Object, e As EventArgs) Handles cmdHelp.Click
    End Sub

    Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        ' Make sure we have the default last grid name
        pstrLastGridName = "treeFields"
        ' Defaults for callers that set nothing before Init: all levels, unformatted output,
        ' alphabetical tree and joins written into the where clause.
        LevelToShow = CommonQuery.LevelType.All
        CrystalReportsFormatted = False
        DefaultToTabOrder = False
        SearchOnlyAndHideApplyFilter = False
        UseWhereForJoins = True
    End Sub

    Private Sub picRight_Resize1(sender As Object, e As EventArgs) Handles picRight.Resize
        If (Not SearchOnly) Then
            spHSet.ResizePanes()
        Else
            flxWhere.SetBounds(0, 0, picRight.Width - 3, picRight.Height)
        End If

    End Sub

    ''' <summary>
    ''' Leaving a grid clears its selection, so toolbar actions always work on a row chosen again.
    ''' </summary>
    Private Sub flxSelect_Leave(sender As Object, e As EventArgs) Handles flxSelect.Leave
        If Me.flxSelect.SelectedRows.Count > 0 Then
            Me.flxSelect.SelectedRows.Item(0).Selected = False
        End If
    End Sub

    Private Sub flxWhere_Leave(sender As Object, e As EventArgs) Handles flxWhere.Leave
        If Me.flxWhere.SelectedRows.Count > 0 Then
            Me.flxWhere.SelectedRows.Item(0).Selected = False
        End If
    End Sub

    ''' <summary>
    ''' A press exactly on x = 0 or y = 0 cannot start a drag, since 0 is also the "no press" value.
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
    ''' A drag starts only below the column headers, only after a recorded press (pintLastX and
    ''' pintLastY above 0), and only after the mouse moves more than 6 pixels on either axis. For
    ''' example, a press at (10, 10) and a move to (17, 10) gives 7 and starts the drag.
    ''' </summary>
    Private Sub flxSelect_MouseMove(sender As Object, e As MouseEventArgs) Handles flxSelect.MouseMove
        'If in the header, don't drag
        If e.Y > flxSelect.ColumnHeadersHeight Then

            ' See if we are already moving

            If Not pbolDragging And pintLastX > 0 And pintLastY > 0 Then

                ' We may be starting a movement to see if we have moved the initial
                ' amount to trigger dragging

                If Math.Abs(pintLastX - e.X) > 6 Or Math.Abs(pintLastY - e.Y) > 6 Then
                    ' We have the initial movement to trigger dragging

                    pbolDragging = True

                    ' Set the control moving object
                    m_objDraggedControl = sender
                    ' The drop handlers decide what to do from this control's Name, so it must be
                    ' set before DoDragDrop starts.
                    m_objDraggedControl = flxSelect

                    ' Set up the control being dragged tod
                    flxSelect.DoDragDrop(flxSelect, DragDropEffects.Copy)
                End If
            ElseIf pbolDragging And e.Button <> MouseButtons.Left Then
                ' This is a bit of a fudge but there does not seem to be
                ' another way to detect "movement" if the user drops the control on top
                ' of itself. If the last postition = current position, get out of drag
                ' mode and go to mouse up

                flxSelect_MouseUp(sender, e)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Zeroing the last position also means the next move cannot start a drag until a new MouseDown
    ''' is recorded.
    ''' </summary>
    Private Sub flxSelect_MouseUp(sender As Object, e As MouseEventArgs) Handles flxSelect.MouseUp
        pbolDragging = False

        ' Point the draggedcontrol back to nothing
        m_objDraggedControl = Nothing
        pintLastX = 0
        pintLastY = 0

    End Sub

    Private Sub flxWhere_MouseMove(sender As Object, e As MouseEventArgs) Handles flxWhere.MouseMove
        'If in the header, don't drag
        If e.Y > flxWhere.ColumnHeadersHeight Then

            ' See if we are already moving

            If Not pbolDragging And pintLastX > 0 And pintLastY > 0 Then

                ' We may be starting a movement to see if we have moved the initial
                ' amount to trigger dragging

                If Math.Abs(pintLastX - e.X) > 6 Or Math.Abs(pintLastY - e.Y) > 6 Then
                    ' We have the initial movement to trigger dragging

                    pbolDragging = True

                    ' Set the control moving object
                    m_objDraggedControl = sender
                    m_objDraggedControl = flxWhere

                    ' Set up the control being dragged tod
                    flxWhere.DoDragDrop(flxWhere, DragDropEffects.Copy)
                End If
            ElseIf pbolDragging And e.Button <> MouseButtons.Left Then
                ' This is a bit of a fudge but there does not seem to be
                ' another way to detect "movement" if the user drops the control on top
                ' of itself. If the last postition = current position, get out of drag
                ' mode and go to mouse up

                flxWhere_MouseUp(sender, e)
            End If
        End If
    End Sub

    Private Sub flxWhere_MouseUp(sender As Object, e As MouseEventArgs) Handles flxWhere.MouseUp
        pbolDragging = False

        ' Point the draggedcontrol back to nothing
        m_objDraggedControl = Nothing
        pintLastX = 0
        pintLastY = 0
    End Sub

    Private Sub treeFields_MouseUp(sender As Object, e As MouseEventArgs) Handles treeFields.MouseUp
        pbolDragging = False

        ' Point the draggedcontrol back to nothing
        m_objDraggedControl = Nothing
        pintLastX = 0
        pintLastY = 0
    End Sub


    ''' <summary>
    ''' The tree drag has no header check. Otherwise it follows the same 6 pixel threshold as the
    ''' grids.
    ''' </summary>
    Private Sub treeFields_MouseMove(sender As Object, e As MouseEventArgs) Handles treeFields.MouseMove
        Debug.Print((Not pbolDragging) & " " & pintLastX & " " & pintLastY)

        ' See if we are already moving

        If Not pbolDragging And pintLastX > 0 And pintLastY > 0 Then
            ' We may be starting a movement to see if we have moved the initial
            ' amount to trigger dragging

            If Math.Abs(pintLastX - e.X) > 6 Or Math.Abs(pintLastY - e.Y) > 6 Then
                ' We have the initial movement to trigger dragging
                pbolDragging = True

                ' Set the control moving object
                m_objDraggedControl = treeFields

                ' Set up the control being dragged tod
                Me.treeFields.DoDragDrop(treeFields, DragDropEffects.Copy)
            End If
        ElseIf pbolDragging And e.Button <> MouseButtons.Left Then
            ' This is a bit of a fudge but there does not seem to be
            ' another way to detect "movement" if the user drops the control on top
            ' of itself. If the last postition = current position, get out of drag
            ' mode and go to mouse up

            treeFields_MouseUp(sender, e)
        End If
    End Sub
End Class
