' Edits one row of Results_HomePages: its data center, saved search, description, sequence,
' assigned user, show-count flag and optional calculation. On load, the form duplicates the row
' named by RecordID first when CopyRecord is set, then fills the lookup combos and copies the
' row's values into the controls, with _noEvents muting the change handlers. Picking a data center
' enables the editors and rebuilds the search and calculation-field lists from that data center's
' hidden cells. OK validates, inserts a bare row when RecordID is 0, and then writes every value
' with one UPDATE. The dialog returns OK only when that UPDATE succeeds.
Option Strict Off
Option Explicit On

Imports Infragistics.Win.UltraWinGrid
Imports ValvoTo

Friend Class HomeEditForm
	Inherits System.Windows.Forms.Form
	''' <summary>
	''' When True and RecordID is above 0 at load, the form copies that row and edits the copy; it
	''' also stops SetSequenceDefault from proposing a sequence.
	''' </summary>
	Public CopyRecord As Boolean
	Public NewID As Integer
	''' <summary>
	''' HomePageID of the row being edited; 0 means a new entry, and it is replaced by the new ID
	''' after a copy or the first save.
	''' </summary>
	Public RecordID As Integer
	
	''' <summary>
	''' True while Load fills the controls, so the ValueChanged handlers ignore those programmatic
	''' changes.
	''' </summary>
	Dim _noEvents As Boolean
	
	''' <summary>
	''' Set by SaveHomePage: True only when the entry was validated and written.
	''' </summary>
	Dim _saved As Boolean
	
	
  ''' <summary>
  ''' Reserves the next HomePageID and inserts a row holding only the ID and who added it and when;
  ''' SaveHomePage's UPDATE fills the other columns. Returns 0 when the insert fails, which callers
  ''' treat as failure.
  ''' </summary>
  Private Function AddNewHomePageRecord() As Integer
        Dim lSQL As String = ""
        Dim lNewHomePageID As Integer = 0
        lNewHomePageID = SWUtilities.NewSeqID(CommonDB, "Results_HomePages", "HomePageID", "SeqNumbers", "Results_HomePages", False)
        lSQL = "INSERT INTO Results_HomePages (HomePageID, AddedBy, AddedOn) SELECT "
        lSQL &= lNewHomePageID & " AS Expr1, "
        lSQL &= WinAPIUtilities.SQLString(Security.ProperUserID) & " AS Expr2, "
        lSQL &= SWUtilities.SQLDate(Sys.DB_Type, Now, Nothing) & " AS Expr3 "
        If CommonDB.ExecuteSQL(lSQL) = False Then
            lNewHomePageID = 0
        End If
        Return lNewHomePageID
    End Function
	
	
  ''' <summary>
  ''' Copies the row homepageID into a new row under a fresh ID and returns that ID. When the source
  ''' row can't be read or its data center is empty, nothing is inserted and 0 is returned.
  ''' </summary>
  Private Function AddNewHomePageRecord(ByVal homepageID As Integer) As Integer
        Dim srchDescription As String = ""
        Dim srchSequence As String = ""
        Dim srchAssignedTo As String = ""
        Dim srchQueryID As String = ""
        Dim srchDataCenterID As String = ""
        Dim aShowCount As String = ""
        Dim calcDescr As String = ""
        Dim calcType As String = ""
        Dim calcValue As String = ""
        Dim lNewHomePageID As Integer = 0
        Dim lArrayset As CommonDBLayer.Arrayset = Nothing
        Dim lSQL As String = ""

        lSQL = String.Format("SELECT * FROM Results_HomePages WHERE HomePageID = {0}", homepageID)

        If CommonDB.OpenArraySet(lSQL, lArrayset) = True Then
            If lArrayset.IsEmptySet() = False Then
                srchDataCenterID = lArrayset.Fields("HPDataCenterID").Value.ToString()
                srchQueryID = lArrayset.Fields("HPNamedSearchID").Value.ToString()
                srchDescription = lArrayset.Fields("HPSearchDescr").Value.ToString()
                srchSequence = lArrayset.Fields("HPSequence").Value.ToString()
                srchAssignedTo = lArrayset.Fields("HPAssignedTo").Value.ToString()
                aShowCount = lArrayset.Fields("HPShowCount").Value.ToString()
                calcDescr = NullB(lArrayset.Fields("HPCalcDescr").Value)
                calcType = NullB(lArrayset.Fields("HPCalcType").Value)
                calcValue = NullB(lArrayset.Fields("HPCalcField").Value)
            End If
        End If
        lArrayset.CloseArraySet()

        ' An empty data center ID covers a failed read, an empty result and a null column, since
        ' ToString of a database null gives an empty string.
        If srchDataCenterID <> "" Then
            lNewHomePageID = SWUtilities.NewSeqID(CommonDB, "Results_HomePages", "HomePageID", "SeqNumbers", "Results_HomePages", False)
            ' For restricted users, an assignment beginning with "<", such as the "<All Users>"
            ' entry, is replaced by the current user on the copy.
            If RestrictedHPUser() = True Then
                If Microsoft.VisualBasic.Left(srchAssignedTo, 1) = "<" Then
                    srchAssignedTo = Security.ProperUserID
                End If
            End If

            lSQL = "INSERT INTO Results_HomePages (HomePageID, AddedBy, AddedOn, HPDataCenterID, HPNamedSearchID, "
            lSQL = lSQL & "HPSearchDescr, HPSequence, HPAssignedTo, HPShowCount, HPCalcDescr, HPCalcType, HPCalcField) VALUES ( "
            lSQL = lSQL & lNewHomePageID & ", "
            lSQL = lSQL & WinAPIUtilities.SQLString(Security.ProperUserID) & ", "
            lSQL = lSQL & SWUtilities.SQLDate(Sys.DB_Type, Now, Nothing) & ", "
            ' Data center and search IDs are written unquoted, as numbers.
            lSQL = lSQL & srchDataCenterID & ", "
            lSQL = lSQL & srchQueryID & ", "
            lSQL = lSQL & WinAPIUtilities.SQLString(srchDescription) & ", "
            ' Val turns an empty or non-numeric sequence into 0.
            lSQL = lSQL & Val(NullB(srchSequence)) & ", "
            lSQL = lSQL & WinAPIUtilities.SQLString(srchAssignedTo) & ", "
            lSQL = lSQL & WinAPIUtilities.SQLString(aShowCount) & ", "
            lSQL = lSQL & WinAPIUtilities.SQLString(calcDescr) & ", "
            lSQL = lSQL & WinAPIUtilities.SQLString(NullB(calcType)) & ", "
            lSQL = lSQL & WinAPIUtilities.SQLString(NullB(calcValue))
            lSQL = lSQL & ")"
            If CommonDB.ExecuteSQL(lSQL) = False Then
                lNewHomePageID = 0
            End If
        End If
        Return lNewHomePageID
    End Function
	
  ''' <summary>
  ''' The editors are disabled for a new entry until a data center is chosen, so this turns them on.
  ''' It then clears the search and calculation field, because both lists depend on the data center.
  ''' </summary>
  Private Sub cboDataCenter_Change(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboDataCenter.ValueChanged

        If _noEvents = True Then
            Exit Sub
        End If

		cboNamedSearch.Enabled = True
		cboCalcType.Enabled = True
		cboCalcValue.Enabled = True
		cboEmployeeName.Enabled = True
		cmdBuild.Enabled = True
		chkShowCount.Enabled = True
		txtCalcDescr.Enabled = True
		txtSearchDescr.Enabled = True
		txtSequence.Enabled = True
		cmdOK.Enabled = True
		
		cboNamedSearch.Value = Nothing
		cboCalcValue.Value = Nothing
		
		LoadNamedSearchesAndFields()
		
	End Sub
	
  ''' <summary>
  ''' Reassigning the entry proposes the next free sequence for the new user.
  ''' </summary>
  Private Sub cboEmployeeName_Change(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboEmployeeName.ValueChanged
        If _noEvents = True Then
            Exit Sub
        End If

		SetSequenceDefault()
		
	End Sub
	
  Private Sub cboNamedSearch_Change(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboNamedSearch.ValueChanged
        If _noEvents = True Then
            Exit Sub
        End If

		' Uses the chosen search's display text as the description, cut to the textbox's
		' MaxLength; with a MaxLength of 50, a 60-character name keeps its first 50 characters.
		txtSearchDescr.Text = Microsoft.VisualBasic.Left(NullB(cboNamedSearch.Text), txtSearchDescr.MaxLength)
		
	End Sub
	
	Private Sub cboNamedSearch_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboNamedSearch.Enter
	    
        ' Reloads the lists when the search list is empty or nothing is shown, e.g. after a failed
        ' earlier load.
        If cboNamedSearch.Rows.Count = 0 OrElse cboNamedSearch.Text = "" Then
            LoadNamedSearchesAndFields()
        End If
    End Sub
	
  Private Sub cmdBuild_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBuild.Click
        'Build a new qbproperty/screenwiz query
        DoBuildQuery()
        ' Reloading after the query builder closes lets a newly saved search appear in the list.
        LoadNamedSearchesAndFields()
    End Sub
	
  Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
	
  Private Sub cmdHelp_Click(eventSender As Object, eventArgs As System.ComponentModel.CancelEventArgs) Handles Me.HelpButtonClicked
        SWUtilities.ResultsHelp(Me)
    End Sub
	
  Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        SaveHomePage()
        ' A failed validation or save keeps the dialog open so the user can correct it.
        If _saved = False Then Exit Sub
        DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
	
	
  ''' <summary>
  ''' Runs from Load before the combos are filled. RecordID becomes the copy's ID, or 0 if the copy
  ''' failed, in which case the form continues as a new entry.
  ''' </summary>
  Private Sub CopyHomePage()
        SetSequenceDefault()
        RecordID = AddNewHomePageRecord(RecordID)
    End Sub
	
    Private Sub DoBuildQuery()
        Dim SanFrom As String
        Dim SanScreenNum As Integer
        Dim RowToLoad As String = ""

        ' Cell indexes follow the SELECT in LoadDataCenters: 1 is DataCenterID and 2 is
        ' DCScreenNumber.
        SanFrom = cboDataCenter.SelectedRow.Cells(1).Text
        If SanFrom = "" Then
            MsgBox("Please select a Data Center prior to engaging the Query Editor.")
            Exit Sub
        End If

        SanScreenNum = Val(cboDataCenter.SelectedRow.Cells(2).Text)

        ' The query builder is opened modally in search-only mode for this data center's screen
        ' number; any search saved there is picked up by the caller's reload.
        Using NewQB As New QueryBuilderForm
            With NewQB
                .SearchOnly = True
                .SearchOnlyAndHideApplyFilter = True
                .DBType = Sys.DB_Type
                .SQLFrom = SanFrom
                .LevelToShow = CommonQuery.LevelType.Search
                .CrystalReportsFormatted = False
                .TableNumber = SanScreenNum
                .ShowDialog(Me)
            End With
        End Using
    End Sub
	
  Private Sub HomeEditForm_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        If KeyCode = System.Windows.Forms.Keys.F1 Then
            SWUtilities.ResultsHelp(Me)
            KeyCode = 0
        End If
    End Sub
	
  Private Sub HomeEditForm_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Load
        _noEvents = True
        ' KeyPreview lets the form's KeyDown see F1 before the focused control.
        Me.KeyPreview = True

        ' Copying must happen before LoadHomePage so that it reads and shows the new copy rather
        ' than the source.
        If (CopyRecord = True AndAlso RecordID > 0) Then
            CopyHomePage()
        End If

        ' Combos are filled before LoadHomePage because it selects rows in them.
        LoadDataCenters()
        LoadSecurityUsers()
        LoadCalcType()
        LoadHomePage()

        ' RecordID is 0 here if the copy failed, so the message appears only for a successful
        ' copy.
        If (CopyRecord = True AndAlso RecordID > 0) Then
            MsgBox("This is now a duplicate Home Page record. Please modify it as desired.")
        End If

        ' A new entry starts with only the data center and Cancel usable; cboDataCenter_Change
        ' enables the rest.
        If RecordID = 0 Then
            cboNamedSearch.Enabled = False
            cboCalcType.Enabled = False
            cboCalcValue.Enabled = False
            cboEmployeeName.Enabled = False
            cmdBuild.Enabled = False
            chkShowCount.Enabled = False
            txtCalcDescr.Enabled = False
            txtSearchDescr.Enabled = False
            txtSequence.Enabled = False
            cmdOK.Enabled = False
        End If
        _noEvents = False
    End Sub
	
  Private Sub LoadCalcType()
        With cboCalcType.Items
            .Clear()
            ' The empty entry means no calculation.
            .Add("")
            .Add("Sum")
            .Add("Average")
            .Add("Min")
            .Add("Max")
            .Add("First")
            .Add("Last")
        End With
    End Sub
	
  Private Sub LoadDataCenters()
        Dim Sql As String = ""
        Dim Ret As Boolean = False
        ' Column order matters: DCName is displayed, DataCenterID is the value, and columns 2 and
        ' 3 (screen number and field spec) are read by index elsewhere and hidden here.
        Sql = "SELECT DCName, DataCenterID, DCScreenNumber, DCFields " _
            & "FROM Lookup_DataCenters WHERE DCName <> 'Projects - MKA' ORDER BY DCSortOrder"

        Dim ds As New DataSet
        Ret = CommonDB.OpenDataSet(Sql, ds, "DataCenters")
        If Ret = True Then
            Dim dt As DataTable = ds.Tables("DataCenters")
            ' A missing table is bound as an empty one so the combo setup still runs.
            If dt Is Nothing Then dt = New DataTable
            With cboDataCenter
                SWUtilities.SetDefaultBackColor(cboDataCenter)
                .DisplayLayout.Bands(0).ColHeadersVisible = False
                .DisplayMember = "DCName"
                .ValueMember = "DataCenterID"
                .DataSource = dt
                .SelectedRow = .Rows.GetRowAtVisibleIndex(0)
                .DisplayLayout.Bands(0).Columns(1).Hidden = True
                .DisplayLayout.Bands(0).Columns(2).Hidden = True
                .DisplayLayout.Bands(0).Columns(3).Hidden = True
                .Rows.DefaultIfEmpty(.Rows.GetRowAtVisibleIndex(0))
                .DisplayLayout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ResizeAllColumns

            End With
        End If

    End Sub
	
  Private Sub LoadHomePage()

        If RecordID > 0 Then
            Dim lArrayset As CommonDBLayer.Arrayset = Nothing
            Dim lSQL As String = String.Format("SELECT * FROM Results_HomePages WHERE HomePageID = {0}", RecordID)

            If CommonDB.OpenArraySet(lSQL, lArrayset) = True Then
                If lArrayset.IsEmptySet() = False Then
                    ' Rows are matched by case-insensitive string comparison of IDs.
                    ' SingleOrDefault yields Nothing, leaving no selection, when nothing matches,
                    ' and throws when more than one row matches.
                    cboDataCenter.SelectedRow = cboDataCenter.Rows.Cast(Of UltraGridRow).SingleOrDefault(Function(row) _
                        (row.GetCellValue("DataCenterID").ToString().ToLower() = lArrayset.Fields("HPDataCenterID").Value.ToString().ToLower()))
                    ' The search and field lists depend on the data center just selected, so they
                    ' are rebuilt before the stored search is selected.
                    LoadNamedSearchesAndFields()

                    cboNamedSearch.SelectedRow = cboNamedSearch.Rows.Cast(Of UltraGridRow).SingleOrDefault(Function(row) _
                            (row.GetCellValue("RowID").ToString().ToLower() = lArrayset.Fields("HPNamedSearchID").Value.ToString().ToLower()))

                    txtSearchDescr.Text = lArrayset.Fields("HPSearchDescr").Value
                    txtSequence.Text = lArrayset.Fields("HPSequence").Value
                    cboEmployeeName.SelectedRow = cboEmployeeName.Rows.Cast(Of UltraGridRow).SingleOrDefault(Function(row) _
                        (row.GetCellValue("UserID").ToString().ToLower() = lArrayset.Fields("HPAssignedTo").Value.ToString().ToLower()))
                    ' Only "Y" checks the box; any other stored value leaves it unchecked.
                    If lArrayset.Fields("HPShowCount").Value = "Y" Then
                        chkShowCount.CheckState = System.Windows.Forms.CheckState.Checked
                    Else
                        chkShowCount.CheckState = System.Windows.Forms.CheckState.Unchecked
                    End If
                    txtCalcDescr.Text = NullB(lArrayset.Fields("HPCalcDescr").Value)
                    cboCalcType.Text = NullB(lArrayset.Fields("HPCalcType").Value)
                    cboCalcValue.SelectedRow = cboCalcValue.Rows.Cast(Of UltraGridRow).SingleOrDefault(Function(row) _
                       (row.GetCellValue("CalcValue").ToString().ToLower() = lArrayset.Fields("HPCalcField").Value.ToString().ToLower()))
                  
                End If
            End If
            lArrayset.CloseArraySet()
        Else
            ' A new entry starts with no data center or search and is assigned to the current
            ' user.
            cboDataCenter.Value = Nothing
            cboNamedSearch.Value = Nothing
            cboEmployeeName.SelectedRow = cboEmployeeName.Rows.Cast(Of UltraGridRow).SingleOrDefault(Function(row) _
                        (row.GetCellValue("UserID").ToString().ToLower() = Security.ProperUserID.ToLower()))
        End If

    End Sub
	
  ''' <summary>
  ''' Lists saved searches (QueryType 'S') for one screen number, excluding temporary ones where
  ''' QBTemp is 1 or more. QueryID is shown and RowID is the value, matching HPNamedSearchID.
  ''' </summary>
  Private Sub LoadNamedSearches(ByVal combo As Infragistics.Win.UltraWinGrid.UltraCombo, ByVal tableNumber As Integer)
        Dim Sql As String = ""
        Dim Ret As Boolean = False

        Sql = String.Format("SELECT QueryID, RowID FROM QBProperties WHERE ScreenNum = {0} AND QueryType = 'S' AND (QBTemp = 0 OR QBTemp Is Null) ORDER BY QueryID", tableNumber)

        Dim ds As New DataSet
        Ret = CommonDB.OpenDataSet(Sql, ds, "QBProperties")
        If Ret = True Then
            Dim dt As DataTable = ds.Tables("QBProperties")
            If dt Is Nothing Then dt = New DataTable
            With combo
                SWUtilities.SetDefaultBackColor(combo)
                .DisplayLayout.Bands(0).ColHeadersVisible = False
                .DisplayMember = "QueryID"
                .ValueMember = "RowID"
                .DataSource = dt
                .SelectedRow = .Rows.GetRowAtVisibleIndex(0)
                .DisplayLayout.Bands(0).Columns(1).Hidden = True
                .DisplayLayout.Bands(0).PerformAutoResizeColumns(False, Infragistics.Win.UltraWinGrid.PerformAutoSizeType.VisibleRows)

            End With

        End If
    End Sub
	
    ''' <summary>
    ''' Rebuilds the search list and the calculation-field list from the selected data center.
    ''' Nothing is reloaded when its screen number is missing, non-numeric or 0.
    ''' </summary>
    Private Sub LoadNamedSearchesAndFields()
        Dim SanCalcType As String
        Dim SanScreenNumber As Integer
        Dim RowToLoad As String = ""

        SanScreenNumber = Val(NullB(cboDataCenter.SelectedRow.Cells(2).Text))
        If SanScreenNumber > 0 Then
            LoadNamedSearches(cboNamedSearch, SanScreenNumber)
            SanCalcType = NullB(cboDataCenter.SelectedRow.Cells(3).Text)

            ' The current field is remembered before rebinding so the same choice can be
            ' reselected afterwards.
            Dim LoadCalcValue As String = ""
            If cboCalcValue.SelectedRow Is Nothing = False Then
                LoadCalcValue = Trim(NullB(cboCalcValue.SelectedRow.Cells(1).Text))
            End If

            Dim tbl As DataTable = New DataTable
            Dim A As String
            Dim pos As Integer
            Dim b As String

            tbl.Columns.Add("CalcDisplayValue")
            tbl.Columns.Add("CalcValue")

            ' The value is cleared before the new table is bound; the blank first row stands for
            ' no field.
            cboCalcValue.Value = Nothing
            Dim r As DataRow = tbl.NewRow()
            r("CalcDisplayValue") = ""
            r("CalcValue") = ""
            tbl.Rows.InsertAt(r, 0)

            ' The spec is a "|"-separated list of "field^display" pairs. For
            ' "amt^Amount|qty^Quantity", the first pass finds "|" at 11, takes "amt^Amount" and
            ' leaves "qty^Quantity". It then adds display "Amount" with value "AMT", and the
            ' second pass adds "Quantity" with value "QTY".
            While Len(SanCalcType) <> 0

                ' Appending "|" makes the last pair, which has no trailing separator, split the
                ' same way as the others.
                pos = InStr(SanCalcType & "|", "|")
                A = Trim(Microsoft.VisualBasic.Left(SanCalcType, pos - 1))
                SanCalcType = Trim(Mid(SanCalcType, pos + 1))
                pos = InStr(A, "^")
                b = Trim(UCase(Microsoft.VisualBasic.Left(A, pos - 1)))
                A = Mid(A, pos + 1)

                tbl.Rows.Add(New Object() {A, b})
            End While

            With cboCalcValue
                SWUtilities.SetDefaultBackColor(cboCalcValue)
                .DisplayLayout.Bands(0).ColHeadersVisible = False
                .DisplayMember = "CalcDisplayValue"
                .ValueMember = "CalcValue"
                .DataSource = tbl
                ' Users limited to their assigned entries can't change the calculation field.
                .ReadOnly = Security.LimitToAssigned
                .SelectedRow = .Rows.GetRowAtVisibleIndex(0)
                .DisplayLayout.Bands(0).Columns(1).Hidden = True
                .DisplayLayout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ResizeAllColumns

            End With

            If LoadCalcValue <> "" Then
                cboCalcValue.SelectedRow = cboCalcValue.Rows.Cast(Of UltraGridRow).SingleOrDefault(Function(row) _
                       (row.GetCellValue("CalcValue").ToString().ToLower() = LoadCalcValue.ToString().ToLower()))
            End If
        End If

    End Sub
	

	''' <summary>
	''' Fills the assignee combo with "&lt;All Users&gt;" first, then each user flagged for lookup
	''' lists, showing first and last name as passed through SWUtilities helpers, with UserID as the
	''' value.
	''' </summary>
	Private Sub LoadSecurityUsers()
        Dim tbl As DataTable = New DataTable
        Dim l_rst As CommonDBLayer.Arrayset = New CommonDBLayer.Arrayset
        Dim lSQL As String = "SELECT UserID, Field2 AS FirstName, Field3 AS LastName FROM SecUsers WHERE IncludeInLookupList = 'Y' ORDER BY UserID"
        Dim lFullName As String = ""

        tbl.Columns.Add("UserID")
        tbl.Columns.Add("FullName")
        tbl.Rows.Add(New String() {"<All Users>", "<All Users>"})

        If CommonDB.OpenArraySet(lSQL, l_rst) = True Then
            If l_rst.IsEmptySet() = False Then
                Do Until l_rst.EOF
                    lFullName = SWUtilities.xx_uncrypt(SWUtilities.CharacterCheck(l_rst.Fields("FirstName").Value)) & " " & SWUtilities.xx_uncrypt(SWUtilities.CharacterCheck(l_rst.Fields("LastName").Value))
                    tbl.Rows.Add(New String() {l_rst.DefField("UserID").Value, lFullName})
                    l_rst.MoveNext()
                Loop
            End If
        End If
        l_rst.CloseArraySet()

        With cboEmployeeName
            SWUtilities.SetDefaultBackColor(cboEmployeeName)
            .DisplayLayout.Bands(0).ColHeadersVisible = False
            .DisplayMember = "FullName"
            .ValueMember = "UserID"
            .DataSource = tbl
            ' Users limited to their assigned entries can't change the assignee; the first row,
            ' "<All Users>", is selected by default.
            .ReadOnly = Security.LimitToAssigned
            .SelectedRow = .Rows.GetRowAtVisibleIndex(0)
            .DisplayLayout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ResizeAllColumns

        End With
	End Sub
	
  Private Sub SaveHomePage()

        Dim lSQL As String

        ' Reset first so every early exit reports not saved to cmdOK_Click.
        _saved = False
        If NullB(cboDataCenter.Text) = "" OrElse NullB(cboNamedSearch.Value) = "" OrElse NullB(txtSearchDescr.Text) = "" OrElse NullB(cboEmployeeName.Text) = "" Then
            MsgBox("Fields cannot be left blank.", MsgBoxStyle.Exclamation, "Validation")
            Exit Sub
        End If
        ' A new entry gets a default sequence and a bare row first, then goes through the same
        ' UPDATE as an existing one. If the insert succeeded but the UPDATE failed, RecordID is
        ' already set, so a retry only updates.
        If RecordID = 0 Then
            SetSequenceDefault()

            RecordID = AddNewHomePageRecord()
            If RecordID = 0 Then
                MsgBox("The Home Page record could not be saved.", MsgBoxStyle.Exclamation, "Save")
                Exit Sub
            End If
        End If

        Dim aShowCount As String
        ' Any non-zero CheckState, including Indeterminate, stores "Y"; only Unchecked stores "N".
        If chkShowCount.CheckState Then aShowCount = "Y" Else aShowCount = "N"

        lSQL = "UPDATE Results_HomePages SET "
        ' Both IDs go in unquoted as numbers; validation above guarantees a search value, and the
        ' data center text was checked.
        lSQL &= "HPDataCenterID = " & cboDataCenter.Value.ToString() & ", "
        lSQL &= "HPNamedSearchID = " & cboNamedSearch.Value.ToString() & ", "

        lSQL &= "HPSearchDescr = " & WinAPIUtilities.SQLString(txtSearchDescr.Text) & ", "
        ' An empty or non-numeric sequence is stored as 0.
        lSQL &= "HPSequence = " & Val(NullB(txtSequence.Text)) & ", "
        lSQL &= "HPAssignedTo = " & WinAPIUtilities.SQLString(cboEmployeeName.Value) & ", "

        lSQL &= "HPShowCount = " & WinAPIUtilities.SQLString(aShowCount) & ", "
        lSQL &= "HPCalcDescr = " & WinAPIUtilities.SQLString(txtCalcDescr.Text) & ", "
        lSQL &= "HPCalcType = " & WinAPIUtilities.SQLString(NullB(cboCalcType.Text)) & ", "
        lSQL &= "HPCalcField = " & WinAPIUtilities.SQLString(NullB(cboCalcValue.Value)) & ", "
      
        lSQL &= "UpdatedBy = " & WinAPIUtilities.SQLString(Security.ProperUserID) & ", "
        lSQL &= "SQLStatement = " & WinAPIUtilities.SQLString("") & ", "
        lSQL &= "UpdatedOn = " & SWUtilities.SQLDate(Sys.DB_Type, Now, Now) & " "
        lSQL &= "WHERE HomePageID = " & RecordID

        _saved = CommonDB.ExecuteSQL(lSQL)
        If _saved = False Then
            MsgBox("The Home Page record could not be saved.", MsgBoxStyle.Exclamation, "Save")
        End If
    End Sub
	
    ''' <summary>
    ''' Proposes the next sequence for the assignee: their highest HPSequence plus 10; a maximum of
    ''' 30 gives 40. It does nothing for a copy, which keeps its source sequence.
    ''' </summary>
    Private Sub SetSequenceDefault()
        Dim lSQL As String
        Dim lRecID As Object = Nothing
        Dim lSeqNum As Integer
        Dim lEmpID As String
        ' The bound value is preferred, with the typed text as a fallback when no row is selected.
        lEmpID = NullB(cboEmployeeName.Value)
        If lEmpID = "" Then
            lEmpID = cboEmployeeName.Text
        End If

        If lEmpID <> "" AndAlso Me.CopyRecord = False Then

            lSQL = "SELECT MAX(HPSequence) FROM Results_HomePages WHERE "
            lSQL = lSQL & "HPAssignedTo = " & WinAPIUtilities.SQLString(lEmpID)

            If CommonDB.OpenSQL(lSQL, lRecID, Nothing, False) = True Then
                lSeqNum = Val(lRecID(0, 0)) + 10
                ' A result of 10 means no earlier sequence was found; shared "<All Users>" entries
                ' then start at 1000000 instead.
                If lSeqNum = 10 AndAlso lEmpID = "<All Users>" Then
                    lSeqNum = 1000000
                End If
            Else
                ' If the query fails, the same defaults apply, 10 or 1000000, chosen by the
                ' combo's text.
                lSeqNum = 10
                If cboEmployeeName.Text = "<All Users>" Then
                    lSeqNum = 1000000
                End If
            End If
            txtSequence.Text = CStr(lSeqNum)
        End If
    End Sub


End Class
