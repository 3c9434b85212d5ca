' Lets the user map each column of an import source onto a target field and pick default contact
' type, source, territory and assigned user before the import runs. The grid is bound to the
' importer's Data table, and a dropdown of target field names serves as the value list for its
' TargetField column. The navigation buttons move _currentRow between the importer's First and
' Last records and reload that record, so the grid shows its contents. Every handler reads or
' writes the shared importer, so Importer must be set before LoadSourceTargetFields, FillCombos or
' any event runs. OK returns only after the contact type and the field mappings pass validation.
Imports System.ComponentModel
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.Misc
Public Class ImportSelectFieldsForm
    ''' <summary>
    ''' Index of the source record shown in the grid; it starts at 0 and moves only through
    ''' MoveRecord or the first-row checkbox, which resets it to the importer's First.
    ''' </summary>
    Dim _currentRow As Integer = 0
    Dim _importer As Importer

    ''' <summary>
    ''' Holds the importer that all handlers use without a null check, so it must be assigned before
    ''' the form is shown or loaded.
    ''' </summary>
    Property Importer
        Get
            Return _importer
        End Get
        Set(ByVal value)
            _importer = value

        End Set
    End Property

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Setting DialogResult on a modal form closes it and returns Cancel to the caller.
        DialogResult = DialogResult.Cancel
    End Sub

    Private Sub btnFirst_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFirst.Click
        MoveRecord("First")
    End Sub

    Private Sub btnLast_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLast.Click
        MoveRecord("Last")
    End Sub

    Private Sub btnNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNext.Click
        MoveRecord("Next")
    End Sub

    Private Sub btnPrevious_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrevious.Click
        MoveRecord("Prev")
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub


    ''' <summary>
    ''' The target dropdown shows only field descriptions, with no column header, 250 pixels wide.
    ''' </summary>
    Private Sub cboContactsFieldList_InitializeLayout(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles cboContactsFieldList.InitializeLayout


        e.Layout.Bands(0).Columns("Description").Width = 250
        e.Layout.Bands(0).ColHeadersVisible = False

    End Sub

    ''' <summary>
    ''' Runs when a target field is chosen for the active source row. Both row indexes are passed
    ''' straight to the importer, so dropdown row i must be target field i, which
    ''' LoadSourceTargetFields ensures. For example, a source size of 60 and a target size of 50
    ''' raises a prompt, and answering No leaves the old mapping unchanged.
    ''' </summary>
    Private Sub cboContactsFieldList_RowSelected(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.RowSelectedEventArgs) Handles cboContactsFieldList.RowSelected
        Dim ok As Boolean = True
        If e.Row IsNot Nothing Then
            ' Uses the grid's ActiveRow, so a source row must be active when the dropdown
            ' selection changes.
            Dim sourceSize As Integer = _importer.SourceSize(ultraGrid.ActiveRow.Index)
            Dim targetSize As Integer = _importer.RFieldSize(e.Row.Index)

            If sourceSize > targetSize Then
                Dim res As DialogResult = MessageBox.Show("Source size is larger than target size", "Use this field anyway?", MessageBoxButtons.YesNo)
                If res = Windows.Forms.DialogResult.No Then
                    ok = False
                End If
            End If

            If ok Then
                _importer.SetResultsFieldSize(ultraGrid.ActiveRow.Index, e.Row.Index)
                ' Repaints the grid so the new target size shows at once.
                ultraGrid.Invalidate()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Switching whether the first row holds field names can change which record is first, so the
    ''' position is reset to First. The grid is repainted, but LoadRecord is not called here.
    ''' </summary>
    Private Sub chkFirstRowContainsFieldNames_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkFirstRowContainsFieldNames.Click

        _importer.FirstRowFieldName(chkFirstRowContainsFieldNames.Checked)
        _currentRow = _importer.First
        Me.ultraGrid.Invalidate()

    End Sub

    Private Sub cmdHelp_ClickEvent(ByVal sender As System.Object, ByVal e As System.EventArgs)
        SWUtilities.ResultsHelp(Me)
    End Sub

    Private Sub ImportSelectFieldsForm_HelpButtonClicked(ByVal sender As Object, ByVal e As CancelEventArgs) Handles Me.HelpButtonClicked
        SWUtilities.ResultsHelp(Me)
    End Sub


    ''' <summary>
    ''' Takes one of the strings "First", "Last", "Next" or "Prev". Next and Prev stop at the ends.
    ''' With First = 1 and Last = 5, Next from 5 stays at 5. Any other string leaves the position
    ''' unchanged, and the current record is reloaded and repainted on every call.
    ''' </summary>
    Private Sub MoveRecord(ByVal sMove As String)
        If sMove = "First" Then
            _currentRow = _importer.First
        End If
        If sMove = "Last" Then
            _currentRow = _importer.Last
        End If

        If sMove = "Next" Then
            If _currentRow < _importer.Last Then
                _currentRow += 1
            End If
        End If

        If sMove = "Prev" Then
            If _currentRow > _importer.First Then
                _currentRow -= 1
            End If

        End If
        _importer.LoadRecord(_currentRow)

        Me.ultraGrid.Invalidate()

    End Sub

    ''' <summary>
    ''' Checks run in order and stop at the first failure. The contact type comes first, then the
    ''' importer's duplicate check, and only a clean result sets OK and closes the form.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click

        ' Trim and Len also treat a Nothing value as empty, so the blank first row that FillCombos
        ' inserts and selects fails this check until a real type is picked.
        If Len(Trim(ucContact.Value)) = 0 Then
            MsgBox("Contact Type is required")
            ucContact.Focus()
            Exit Sub
        End If

        ' CheckDupeField returns "none" when the mapping is valid, the literal text "No target
        ' field selected", or otherwise the name of the duplicated field.
        Dim dupField As String = _importer.CheckDupeField()

        If dupField = "No target field selected" Then
            MsgBox(dupField)
            Exit Sub
        End If

        If dupField <> "none" Then

            MsgBox("Duplicate Field: " & dupField)
            Exit Sub

        End If


        DialogResult = DialogResult.OK
    End Sub

    ''' <summary>
    ''' Copies the displayed text of the chosen user to the importer. An index of -1 means nothing
    ''' is selected, so the importer keeps its previous value.
    ''' </summary>
    Private Sub ucAssignedTo_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ucAssignedTo.ValueChanged
        Dim ddCombo As IValueList = ucAssignedTo

        If ddCombo.SelectedItemIndex > -1 Then
            _importer.AssignedTo = ddCombo.GetText(ddCombo.SelectedItemIndex)
        End If
    End Sub

    ''' <summary>
    ''' Like the other combo handlers, this pushes the displayed code into the importer only when a
    ''' row is actually selected.
    ''' </summary>
    Private Sub ucContact_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ucContact.ValueChanged
        Dim ddCombo As IValueList = ucContact

        If ddCombo.SelectedItemIndex > -1 Then
            _importer.ContactType = ddCombo.GetText(ddCombo.SelectedItemIndex)
        End If
    End Sub

    Private Sub ucSource_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ucSource.ValueChanged
        Dim ddCombo As IValueList = ucSource

        If ddCombo.SelectedItemIndex > -1 Then
            _importer.ContactSource = ddCombo.GetText(ddCombo.SelectedItemIndex)
        End If
    End Sub


    Private Sub ucTerritory_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ucTerritory.ValueChanged
        Dim ddCombo As IValueList = ucTerritory
        If ddCombo.SelectedItemIndex > -1 Then
            _importer.Territory = ddCombo.GetText(ddCombo.SelectedItemIndex)
        End If
    End Sub


    ''' <summary>
    ''' Binds the grid to the importer's data and builds a one-column table of target field names in
    ''' index order. That order keeps dropdown row indexes equal to the target indexes used by
    ''' RFieldSize and SetResultsFieldSize.
    ''' </summary>
    Public Sub LoadSourceTargetFields()
        'Fill the Source Fields grid

        Dim dt As New DataTable
        Dim dr As DataRow
        Dim col As New DataColumn
        ' Binding here raises the grid's InitializeLayout, so the Data table must contain every
        ' column that handler names.
        ultraGrid.DataSource = _importer.Data


        col.DataType = Type.GetType("System.String")
        col.MaxLength = 100

        col.ColumnName = "Description"
        dt.Columns.Add(col)

        For i As Integer = 0 To _importer.TargetFieldCount - 1
            dr = dt.NewRow
            dr("Description") = _importer.TargetField(i)
            dt.Rows.Add(dr)
        Next

        cboContactsFieldList.DataSource = dt
        cboContactsFieldList.DisplayMember = "Description"
        ' Placeholder text shown until a target is picked; it is not one of the bound rows.
        cboContactsFieldList.Text = "<<Select Target field, to Import>>"


        cboContactsFieldList.Width = 350
        ' Attaching the dropdown as the column's value list makes each TargetField cell open it,
        ' which in turn raises RowSelected for the mapping check.
        ultraGrid.DisplayLayout.Bands(0).Columns("TargetField").ValueList = cboContactsFieldList

        ultraGrid.DisplayLayout.GroupByBox.Hidden = True
    End Sub

    ''' <summary>
    ''' Sets widths and captions by column name. A Data table without any of these six columns would
    ''' fail while the layout initializes.
    ''' </summary>
    Private Sub ultraGrid_InitializeLayout(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles ultraGrid.InitializeLayout

        e.Layout.Bands(0).Columns("SourceSize").Width = 50
        e.Layout.Bands(0).Columns("SourceContents").Width = 275
        e.Layout.Bands(0).Columns("TargetField").Width = 275
        e.Layout.Bands(0).Columns("TargetType").Width = 75
        e.Layout.Bands(0).Columns("SourceField").Header.Caption = "Source Field"
        e.Layout.Bands(0).Columns("SourceContents").Header.Caption = "Source Contents"
        e.Layout.Bands(0).Columns("SourceSize").Header.Caption = "Size"
        e.Layout.Bands(0).Columns("TargetField").Header.Caption = "Target Field"
        e.Layout.Bands(0).Columns("TargetSize").Header.Caption = "Size"
        e.Layout.Bands(0).Columns("TargetType").Header.Caption = "Type"
    End Sub

    ''' <summary>
    ''' Loads four lookup combos from the common database into one shared DataSet, each under its
    ''' own table name. A combo whose query fails is left untouched.
    ''' </summary>
    Public Sub FillCombos()
        Dim sSql As String
        Dim oData As DataSet = New DataSet()
        Dim dt As DataTable
        Dim r As DataRow

        ' Fill the Contact types cb
        sSql = "SELECT code, description  FROM Lookup_contacttypes"
        If Program.CommonDB.OpenDataSet(sSql, oData, "Lookup_ContactTypes") Then
            dt = oData.Tables("Lookup_ContactTypes")
            ' Add empty field
            If dt Is Nothing Then dt = New DataTable
            r = dt.NewRow()
            r("Code") = ""
            ' The blank row is inserted at index 0 and then selected, so each combo starts empty
            ' instead of defaulting to the first real code.
            dt.Rows.InsertAt(r, 0)
            With ucContact
                Call SWUtilities.SetDefaultBackColor(ucContact)
                .DisplayLayout.Bands(0).ColHeadersVisible = False
                .DisplayMember = "Code"
                .ValueMember = "Code"
                .DataSource = dt
                .SelectedRow = .Rows.GetRowAtVisibleIndex(0)
                ' Column 0 is the code and column 1 the description, following the SELECT order.
                .DisplayLayout.Bands(0).Columns(0).Width = 60
                .DisplayLayout.Bands(0).Columns(1).Width = 250
            End With
        End If

        sSql = "Select code, description from Lookup_contactsources"
        If Program.CommonDB.OpenDataSet(sSql, oData, "Lookup_ContactSources") Then
            dt = oData.Tables("Lookup_ContactSources")
            ' Add empty field
            If dt Is Nothing Then dt = New DataTable
            r = dt.NewRow()
            r("Code") = ""
            dt.Rows.InsertAt(r, 0)
            With ucSource
                Call SWUtilities.SetDefaultBackColor(ucSource)
                .DisplayLayout.Bands(0).ColHeadersVisible = False
                .DisplayMember = "Code"
                .ValueMember = "Code"
                .DataSource = dt
                .SelectedRow = .Rows.GetRowAtVisibleIndex(0)
                .DisplayLayout.Bands(0).Columns(0).Width = 90
                .DisplayLayout.Bands(0).Columns(1).Width = 220
            End With
        End If
        sSql = "Select code, description from Lookup_territories"
        If Program.CommonDB.OpenDataSet(sSql, oData, "Lookup_territories") Then
            dt = oData.Tables("Lookup_territories")
            ' Add empty field
            If dt Is Nothing Then dt = New DataTable
            r = dt.NewRow()
            r("Code") = ""
            dt.Rows.InsertAt(r, 0)
            With ucTerritory
                Call SWUtilities.SetDefaultBackColor(ucTerritory)
                .DisplayLayout.Bands(0).ColHeadersVisible = False
                .DisplayMember = "Code"
                .ValueMember = "Code"
                .DataSource = dt
                .SelectedRow = .Rows.GetRowAtVisibleIndex(0)
                .DisplayLayout.Bands(0).Columns(0).Width = 70
                .DisplayLayout.Bands(0).Columns(1).Width = 210
            End With
        End If

        ' Only users flagged for the lookup list are offered, keyed and displayed by user id.
        sSql = "Select userid, fullname from secusers where IncludeInLookUpList = 'Y'"
        If Program.CommonDB.OpenDataSet(sSql, oData, "Secusers") Then
            dt = oData.Tables("secusers")
            ' Add empty field
            If dt Is Nothing Then dt = New DataTable
            r = dt.NewRow()
            r("Userid") = ""
            dt.Rows.InsertAt(r, 0)
            With ucAssignedTo
                Call SWUtilities.SetDefaultBackColor(ucAssignedTo)
                .DisplayLayout.Bands(0).ColHeadersVisible = False
                .DisplayMember = "Userid"
                .ValueMember = "Userid"
                .DataSource = dt
                .SelectedRow = .Rows.GetRowAtVisibleIndex(0)
                .DisplayLayout.Bands(0).Columns(0).Width = 60
                .DisplayLayout.Bands(0).Columns(1).Width = 250
            End With
        End If

    End Sub

End Class
