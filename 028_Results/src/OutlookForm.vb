' Lets the user export contacts, contact associates and activities to Outlook, each category with
' its own optional record filter. Every category keeps two condition strings: a search expression
' that GetAdvancedQuery builds from the saved filter picked in its combo, and a temp expression
' built ad hoc through QueryBuilderForm in AddFilter. The Combined properties join the two, both
' for the labels and for cmdProcess, which sends each checked category through the shared helper.
' Load runs CreateTables before clearing _isLoading, so binding the combos does not trigger
' saved-filter lookups while the form is still being set up.
Option Strict Off
Option Explicit On

Imports LorraTia.Results.Framework


Friend Class OutlookForm
	Inherits System.Windows.Forms.Form
	
  ''' <summary>
  ''' Read only in OutlookForm_Load, so the caller sets it before the form loads. When False, the
  ''' export controls are disabled and no saved filters are queried.
  ''' </summary>
  Public UsingOutlook As Boolean

  ''' <summary>
  ''' Placeholder shown in a filter label when its category has no condition. cmdProcess recognises
  ''' it by exact text and turns it back into an empty condition before export.
  ''' </summary>
  Private Const _allRecordText As String = "<<Include All Records>>"

  Private ReadOnly Property AllRecordText As String
    Get
      Return _allRecordText
    End Get
  End Property

  ''' <summary>
  ''' Joins the saved-search and ad-hoc conditions with " and ". For example, "A = 1" and "B = 2"
  ''' give "(A = 1) and (B = 2)". When both are empty, the placeholder text is returned for display.
  ''' </summary>
  Private ReadOnly Property CombinedActivityExpression As String
    Get
      If Len(_activitySearchExpression) = 0 And
          Len(_activityTempExpression) = 0 Then
        Return _allRecordText
      End If

      If Len(_activitySearchExpression) > 0 Then
        If Len(_activityTempExpression) > 0 Then
          Return "(" & _activitySearchExpression & ") and (" &
              _activityTempExpression & ")"
        Else
          Return _activitySearchExpression
        End If
      Else
        Return _activityTempExpression
      End If
    End Get
  End Property

  ''' <summary>
  ''' Same joining rule as CombinedActivityExpression, applied to the associate search and temp
  ''' expressions; the search part always comes first.
  ''' </summary>
  Private ReadOnly Property CombinedAssociateExpression As String
    Get
      If Len(_associateSearchExpression) = 0 And
          Len(_associateTempExpression) = 0 Then
        Return _allRecordText
      End If

      If Len(_associateSearchExpression) > 0 Then
        If Len(_associateTempExpression) > 0 Then
          Return "(" & _associateSearchExpression & ") and (" &
              _associateTempExpression & ")"
        Else
          Return _associateSearchExpression
        End If
      Else
        Return _associateTempExpression
      End If
    End Get
  End Property

  ''' <summary>
  ''' Same joining rule for contacts. Each part is wrapped in parentheses, so an "or" inside one
  ''' part cannot bind across the " and ".
  ''' </summary>
  Private ReadOnly Property CombinedContactExpression As String
    Get
      If Len(_contactSearchExpression) = 0 And
          Len(_contactTempExpression) = 0 Then
        Return _allRecordText
      End If

      If Len(_contactSearchExpression) > 0 Then
        If Len(_contactTempExpression) > 0 Then
          Return "(" & _contactSearchExpression & ") and (" &
              _contactTempExpression & ")"
        Else
          Return _contactSearchExpression
        End If
      Else
        Return _contactTempExpression
      End If
    End Get
  End Property

  ''' <summary>
  ''' Opens the query builder in search-only mode for one category and stores its WHERE text as that
  ''' category's temp expression, replacing any earlier ad-hoc condition rather than adding to it.
  ''' It then refreshes the matching label. Any FilterType other than the three strings would leave
  ''' CurrentTable at 0 and store nothing.
  ''' </summary>
  Private Sub AddFilter(FilterType As String)
    Dim CurrentTable As Integer
    Dim ExpressionString As String = ""
    Dim SQLFromString As String = ""

    Select Case FilterType
      Case "Contacts"
        SQLFromString = "Results_Contacts"
        CurrentTable = G_con_intTableContacts
      Case "Associates"
        SQLFromString = "Results_ContactAssociates"
        CurrentTable = G_con_intTableContactAssociates
      Case "Activities"
        SQLFromString = "Results_Contacts"
        CurrentTable = G_con_intTableActivities
    End Select

    ' The dialog is modal, so SQLWhere is read only after the user closes it; Using disposes the
    ' dialog once the text has been copied out.
    Using obj As New QueryBuilderForm()
      With obj
        .SearchOnly = True
        .DBType = Program.Sys.DB_Type
        .SearchOnlyAndHideApplyFilter = True
        .SQLFrom = UCase(SQLFromString)
        .LevelToShow = ValvoTo.CommonQuery.LevelType.GlobalLevel
        .CrystalReportsFormatted = False
        .TableNumber = CurrentTable
        .ShowDialog(Me)

        ExpressionString = .SQLWhere
        ' Restrictions for the table are applied here, when the condition is captured. cmdProcess
        ' applies GetRecordRestrictions again to the combined condition at export time.
        ExpressionString = SWResults.GetRecordRestrictions(CurrentTable, ExpressionString)

      End With
    End Using

    Select Case FilterType
      Case "Contacts"
        _contactTempExpression = ExpressionString
        ShowContactFilter()
      Case "Associates"
        _associateTempExpression = ExpressionString
        ShowAssociateFilter()
      Case "Activities"
        _activityTempExpression = ExpressionString
        ShowActivityFilter()
    End Select

  End Sub

  Private Sub bFilterActivities_Click(sender As Object, e As EventArgs) Handles bFilterActivities.Click
    AddFilter("Activities")
  End Sub

  Private Sub bFilterAssociates_Click(sender As Object, e As EventArgs) Handles bFilterAssociates.Click
    AddFilter("Associates")
  End Sub

  Private Sub bFilterContacts_Click(sender As Object, e As EventArgs) Handles bFilterContacts.Click
    AddFilter("Contacts")
  End Sub

  ''' <summary>
  ''' Forwards the chosen database name to the same helper instance that cmdProcess later uses for
  ''' every send.
  ''' </summary>
  Private Sub cboOutlookDB_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboOutlookDB.SelectedIndexChanged
    oOutlook.ChangeOutlookDB(cboOutlookDB.Text)
  End Sub

  Private Sub cmdExit_ClickEvent(Sender As Object, e As EventArgs) Handles cmdExit.Click
    Me.DialogResult = DialogResult.Cancel
    Close()
  End Sub

  ''' <summary>
  ''' Exports each checked category in the fixed order contacts, associates, activities. The
  ''' progress frame stays visible during the sends and is hidden before the success message, and
  ''' the form then closes with DialogResult.OK.
  ''' </summary>
  Private Sub cmdProcess_ClickEvent(Sender As Object, e As EventArgs) Handles cmdProcess.Click
    Dim Expression As String

    ' The helper is given this form before any send call is made.
    oOutlook.Form = Me

    fraProcess.Visible = True

    If ExportContactsCheckBox.Checked Then

      Expression = CombinedContactExpression
      ' The placeholder is display text only. Turning it into "" means the contact condition sent
      ' is just what GetRecordRestrictions returns for an empty input.
      If Expression = AllRecordText Then
        Expression = ""
      End If

      ' The combined condition goes through GetRecordRestrictions for the contacts table before
      ' it is sent.
      Expression = SWResults.GetRecordRestrictions(G_con_intTableContacts, Expression)

      oOutlook.SendContacts("Results_Contacts", 0, Expression)
    End If

    If ExportAssociatesCheckBox.Checked Then

      Expression = CombinedAssociateExpression
      If Expression = AllRecordText Then
        Expression = ""
      End If

      Expression = SWResults.GetRecordRestrictions(G_con_intTableContactAssociates, Expression)

      oOutlook.SendAssociates("Results_ContactAssociates", Expression)
    End If

    If ExportActivitiesCheckBox.Checked Then

      Expression = CombinedActivityExpression
      If Expression = AllRecordText Then
        Expression = ""
      End If

      Expression = SWResults.GetRecordRestrictions(G_con_intTableActivities, Expression)

      oOutlook.SendAppointments("Results_Activities", Expression, False)
    End If

    lblProcess.Text = ""
    fraProcess.Visible = False
    MsgBox("Export to Outlook succeeded.", MsgBoxStyle.Exclamation, "Outlook Export")

    Me.DialogResult = DialogResult.OK

    Close()
  End Sub

  ''' <summary>
  ''' Fills the three saved-filter combos, one block per category. Each combo gets the same
  ''' three-column shape: QueryID is shown, RowID is the value, and ScreenNum is hidden. When
  ''' PreviewNewScreens is "Y", the lists come from Results_SavedFilters by grid name instead of
  ''' from QBProperties rows with QueryType 'S'. If OpenDataSet returns False, that combo is left
  ''' unbound.
  ''' </summary>
  Private Sub CreateTables()
    Dim RowData As DataRow,
        sSQL As String,
        Col As DataColumn,
        objRstTemp As DataTable,
        objRst As DataSet

    sSQL = "SELECT DISTINCT QueryID, RowID, ScreenNum FROM QBProperties " &
        "WHERE ScreenNum = " & G_con_intTableContacts &
        " AND QueryType = 'S' ORDER BY ScreenNum, QueryID"

    If Program.Sys.Configuration.PreviewNewScreens = "Y" Then
      sSQL = "SELECT Title As QueryID, FilterID As RowID, 1 As ScreenNum FROM Results_SavedFilters WHERE Grid = 'contacts' ORDER BY QueryID"
    End If

    objRst = New DataSet
    If Program.CommonDB.OpenDataSet(sSQL, objRst, "QBProperties") Then
      objRstTemp = objRst.Tables("QBProperties")
      ' When the named table is absent, an empty table with the same three columns is built, so
      ' the blank row and the column settings below still apply.
      If objRstTemp Is Nothing Then
        objRstTemp = New DataTable
        Col = New DataColumn("QueryID", GetType(String))
        Col.MaxLength = 50
        objRstTemp.Columns.Add(Col)
        Col = New DataColumn("RowID", GetType(Integer))
        objRstTemp.Columns.Add(Col)
        Col = New DataColumn("ScreenNum", GetType(String))
        Col.MaxLength = 50
        objRstTemp.Columns.Add(Col)

      End If
      ' A blank first row with RowID 0 is inserted and selected, so the default choice means no
      ' saved filter. Whenever it is chosen after loading, the TextChanged handler parses 0 and
      ' GetAdvancedQuery clears the search expression.
      RowData = objRstTemp.NewRow
      RowData("QueryID") = ""
      RowData("RowID") = 0
      objRstTemp.Rows.InsertAt(RowData, 0)

      With ExportContactsUltraCombo
        SWUtilities.SetDefaultBackColor(ExportContactsUltraCombo)
        .DisplayLayout.Bands(0).ColHeadersVisible = False
        .DisplayMember = "QueryID"
        .ValueMember = "RowID"
        .DataSource = objRstTemp
        .SelectedRow = ExportContactsUltraCombo.Rows.GetRowAtVisibleIndex(0)
        .DisplayLayout.Bands(0).Columns("RowID").Hidden = True
        .DisplayLayout.Bands(0).Columns("ScreenNum").Hidden = True
        .DisplayLayout.Bands(0).PerformAutoResizeColumns(False, Infragistics.Win.UltraWinGrid.PerformAutoSizeType.AllRowsInBand)
        ' The first, displayed column is widened to at least the combo's own width, so short
        ' titles still fill the drop-down.
        If .DisplayLayout.Bands(0).Columns(0).Width < .Width Then
          .DisplayLayout.Bands(0).Columns(0).Width = .Width
        End If
      End With
    End If
    sSQL = "SELECT DISTINCT QueryID, RowID, ScreenNum FROM QBProperties " &
        "WHERE ScreenNum = " & G_con_intTableContactAssociates &
        " AND QueryType = 'S' ORDER BY ScreenNum, QueryID"

    If Program.Sys.Configuration.PreviewNewScreens = "Y" Then
      sSQL = "SELECT Title As QueryID, FilterID As RowID, 1 As ScreenNum FROM Results_SavedFilters WHERE Grid = 'associates' ORDER BY QueryID"
    End If

    objRst = New DataSet
    If Program.CommonDB.OpenDataSet(sSQL, objRst, "QBProperties") Then
      objRstTemp = objRst.Tables("QBProperties")
      If objRstTemp Is Nothing Then
        objRstTemp = New DataTable
        Col = New DataColumn("QueryID", GetType(String))
        Col.MaxLength = 50
        objRstTemp.Columns.Add(Col)
        Col = New DataColumn("RowID", GetType(Integer))
        objRstTemp.Columns.Add(Col)
        Col = New DataColumn("ScreenNum", GetType(String))
        Col.MaxLength = 50
        objRstTemp.Columns.Add(Col)

      End If
      RowData = objRstTemp.NewRow
      RowData("QueryID") = ""
      RowData("RowID") = 0
      objRstTemp.Rows.InsertAt(RowData, 0)

      With ExportAssociatesUltraCombo
        SWUtilities.SetDefaultBackColor(ExportAssociatesUltraCombo)
        .DisplayLayout.Bands(0).ColHeadersVisible = False
        .DisplayMember = "QueryID"
        .ValueMember = "RowID"
        .DataSource = objRstTemp
        .SelectedRow = ExportAssociatesUltraCombo.Rows.GetRowAtVisibleIndex(0)
        .DisplayLayout.Bands(0).Columns("RowID").Hidden = True
        .DisplayLayout.Bands(0).Columns("ScreenNum").Hidden = True
        .DisplayLayout.Bands(0).PerformAutoResizeColumns(False, Infragistics.Win.UltraWinGrid.PerformAutoSizeType.AllRowsInBand)
        If .DisplayLayout.Bands(0).Columns(0).Width < .Width Then
          .DisplayLayout.Bands(0).Columns(0).Width = .Width
        End If
      End With
    End If
    ' Same steps for the activities combo, selected by the activities screen number, or by the
    ' activities grid in preview mode.
    sSQL = "SELECT DISTINCT QueryID, RowID, ScreenNum FROM QBProperties " &
        "WHERE ScreenNum = " & G_con_intTableActivities &
        " AND QueryType = 'S' ORDER BY ScreenNum, QueryID"

    If Program.Sys.Configuration.PreviewNewScreens = "Y" Then
      sSQL = "SELECT Title As QueryID, FilterID As RowID, 1 As ScreenNum FROM Results_SavedFilters WHERE Grid = 'activities' ORDER BY QueryID"
    End If

    objRst = New DataSet
    If Program.CommonDB.OpenDataSet(sSQL, objRst, "QBProperties") Then

      objRstTemp = objRst.Tables("QBProperties")
      If objRstTemp Is Nothing Then
        objRstTemp = New DataTable
        Col = New DataColumn("QueryID", GetType(String))
        Col.MaxLength = 50
        objRstTemp.Columns.Add(Col)
        Col = New DataColumn("RowID", GetType(Integer))
        objRstTemp.Columns.Add(Col)
        Col = New DataColumn("ScreenNum", GetType(String))
        Col.MaxLength = 50
        objRstTemp.Columns.Add(Col)

      End If
      RowData = objRstTemp.NewRow
      RowData("QueryID") = ""
      RowData("RowID") = 0
      objRstTemp.Rows.InsertAt(RowData, 0)

      With ExportActivitiesUltraCombo
        SWUtilities.SetDefaultBackColor(ExportActivitiesUltraCombo)
        .DisplayLayout.Bands(0).ColHeadersVisible = False
        .DisplayMember = "QueryID"
        .ValueMember = "RowID"
        .DataSource = objRstTemp
        .SelectedRow = ExportActivitiesUltraCombo.Rows.GetRowAtVisibleIndex(0)
        .DisplayLayout.Bands(0).Columns("RowID").Hidden = True
        .DisplayLayout.Bands(0).Columns("ScreenNum").Hidden = True
        .DisplayLayout.Bands(0).PerformAutoResizeColumns(False, Infragistics.Win.UltraWinGrid.PerformAutoSizeType.AllRowsInBand)
        If .DisplayLayout.Bands(0).Columns(0).Width < .Width Then
          .DisplayLayout.Bands(0).Columns(0).Width = .Width
        End If
      End With
    End If
  End Sub

  ''' <summary>
  ''' Ticking a category enables its saved-filter combo and its ad-hoc filter button. Unticking
  ''' disables them but keeps any stored conditions; cmdProcess simply skips that category.
  ''' </summary>
  Private Sub ExportActivitesCheckBox_CheckedChanged(sender As Object, e As EventArgs) Handles ExportActivitiesCheckBox.CheckedChanged
    ExportActivitiesUltraCombo.Enabled = ExportActivitiesCheckBox.Checked
    bFilterActivities.Enabled = ExportActivitiesCheckBox.Checked
  End Sub

  ''' <summary>
  ''' Loads the saved filter chosen for activities. The source table name passed here is used only
  ''' on the QBProperties path of GetAdvancedQuery.
  ''' </summary>
  Private Sub ExportActivitiesUltraCombo_TextChanged(sender As Object, e As EventArgs) Handles ExportActivitiesUltraCombo.TextChanged
    Dim rowID As Integer

    ' Binding the combo in CreateTables raises this event before OutlookForm_Load finishes, and
    ' this flag stops those early lookups.
    If _isLoading Then
      Return
    End If

    ' A value that does not parse as an integer falls back to 0, the same as the blank first row,
    ' so the activity search expression is cleared.
    If Not Integer.TryParse(ExportActivitiesUltraCombo.Value.ToString, rowID) Then
      rowID = 0
    End If

    GetAdvancedQuery(rowID, G_con_intTableActivities, "Results_Contacts")
  End Sub

  Private Sub ExportAssociatesCheckBox_CheckedChanged(sender As Object, e As EventArgs) Handles ExportAssociatesCheckBox.CheckedChanged
    ExportAssociatesUltraCombo.Enabled = ExportAssociatesCheckBox.Checked
    bFilterAssociates.Enabled = ExportAssociatesCheckBox.Checked
  End Sub

  Private Sub ExportAssociatesUltraCombo_TextChanged(sender As Object, e As EventArgs) Handles ExportAssociatesUltraCombo.TextChanged
    Dim rowID As Integer

    If _isLoading Then
      Return
    End If

    If Not Integer.TryParse(ExportAssociatesUltraCombo.Value.ToString, rowID) Then
      rowID = 0
    End If

    GetAdvancedQuery(rowID, G_con_intTableContactAssociates, "Results_ContactAssociates")
  End Sub

  Private Sub ExportContactsCheckBox_CheckedChanged(sender As Object, e As EventArgs) Handles ExportContactsCheckBox.CheckedChanged
    ExportContactsUltraCombo.Enabled = ExportContactsCheckBox.Checked
    bFilterContacts.Enabled = ExportContactsCheckBox.Checked
  End Sub

  ''' <summary>
  ''' Contacts counterpart of the activities handler, passing the contacts table number.
  ''' </summary>
  Private Sub ExportContactsUltraCombo_TextChanged(sender As Object, e As EventArgs) Handles ExportContactsUltraCombo.TextChanged
    Dim rowID As Integer

    If _isLoading Then
      Return
    End If

    If Not Integer.TryParse(ExportContactsUltraCombo.Value.ToString, rowID) Then
      rowID = 0
    End If

    GetAdvancedQuery(rowID, G_con_intTableContacts, "Results_Contacts")
  End Sub

  ''' <summary>
  ''' Turns a saved filter's row id into a bare WHERE condition, stores it as the category's search
  ''' expression and refreshes its label. A rowID of 0 or less skips the lookup, so whereClause
  ''' stays "" and the previous search expression is cleared. tableNumber chooses both the grid name
  ''' used in preview mode and the field that receives the result; an unknown number stores nothing.
  ''' </summary>
  Private Sub GetAdvancedQuery(rowID As Integer, tableNumber As Integer, sourceTable As String)
    Dim whereClause As String = ""

    If Program.Sys.Configuration.PreviewNewScreens = "Y" Then
      Dim grid As String

      grid = ""
      Select Case tableNumber

        Case G_con_intTableContacts
          grid = "contacts"

        Case G_con_intTableContactAssociates
          grid = "contactassociates"

        Case G_con_intTableActivities
          grid = "activities"
      End Select

      If rowID > 0 Then
        Try
          Windows.Forms.Cursor.Current = Cursors.WaitCursor

          ' Takes the Filter value from the first row returned for this FilterID and passes it
          ' through GetFinalSavedFilter.
          Dim FilterString As Object = DirectCast(DatabaseHelper.Read("SELECT Filter FROM Results_SavedFilters WHERE FilterID = " & rowID, Nothing, False), List(Of Dictionary(Of String, Object)))(0)("Filter")
          Dim filterlist As String = Program.api.GetFinalSavedFilter(FilterString)

          Dim options As System.Collections.Specialized.NameValueCollection
          options = New System.Collections.Specialized.NameValueCollection
          ' The final filter text is embedded unquoted as the value of a "where" key inside a JSON
          ' object.
          options.Set("filter", "{""where"":" & filterlist & "}")
          Dim sqlstring As String = Program.api.GetReadRequestSQL(grid, options)
          ' The lazy pattern removes everything from SELECT up to the first WHERE after FROM,
          ' leaving the condition with its leading space. For example, "SELECT * FROM t WHERE a =
          ' 1" becomes " a = 1". If the generated SQL has no WHERE, nothing matches and the whole
          ' statement is kept.
          whereClause = System.Text.RegularExpressions.Regex.Replace(sqlstring, "SELECT.*?FROM.*?WHERE", "")

        Finally
          ' Finally restores the cursor even when the read or the conversion throws; the exception
          ' itself still propagates out of this method.
          Windows.Forms.Cursor.Current = Cursors.Default
        End Try
      End If
    Else
      If rowID > 0 Then
        Try
          Windows.Forms.Cursor.Current = Cursors.WaitCursor

          ' whereClause is handed to QBSQLString together with the table number and the saved
          ' query row, and whatever it holds afterwards becomes the search expression. One
          ' argument is "FA" or "FULL", depending on Program.isZalveMex.
          Dim CommonQuery As New ValvoTo.clsCommonQuery
          CommonQuery.QBSQLString(Program.Sys.DB_Type, Program.CommonDB, Program.RefCommonDB, tableNumber, rowID, ValvoTo.CommonQuery.LevelType.GlobalLevel, sourceTable, whereClause, False, If(Program.isZalveMex, "FA", "FULL"), False)
        Finally
          Windows.Forms.Cursor.Current = Cursors.Default
        End Try
      End If
    End If

    Select Case tableNumber
      Case G_con_intTableContacts
        _contactSearchExpression = whereClause
        ShowContactFilter()
      Case G_con_intTableContactAssociates
        _associateSearchExpression = whereClause
        ShowAssociateFilter()
      Case G_con_intTableActivities
        _activitySearchExpression = whereClause
        ShowActivityFilter()
    End Select
  End Sub

  Private Sub OutlookForm_HelpButtonClicked(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.HelpButtonClicked
    SWUtilities.ResultsHelp(Me)
  End Sub

  ''' <summary>
  ''' Shows the placeholder in all three labels and disables the combos and filter buttons until
  ''' their check boxes are ticked. When UsingOutlook is False, the check boxes and the process
  ''' button are disabled too and no saved filters are queried. _isLoading is cleared last, so
  ''' saved-filter lookups start only with user changes made after loading.
  ''' </summary>
  Private Sub OutlookForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
    ShowContactFilter()
    ShowActivityFilter()
    ShowAssociateFilter()

    ExportContactsUltraCombo.Enabled = False
    ExportActivitiesUltraCombo.Enabled = False
    ExportAssociatesUltraCombo.Enabled = False

    bFilterContacts.Enabled = False
    bFilterActivities.Enabled = False
    bFilterAssociates.Enabled = False
    If UsingOutlook Then
      CreateTables()
    Else
      ExportContactsCheckBox.Enabled = False
      ExportAssociatesCheckBox.Enabled = False
      ExportActivitiesCheckBox.Enabled = False
      cmdProcess.Enabled = False
    End If

    ' "Default" is added as an item but is not selected here.
    cboOutlookDB.Items.Add("Default")

    _isLoading = False
  End Sub

  ''' <summary>
  ''' Each Show method copies the combined expression, or the placeholder, into its category's
  ''' label. They are called after every change to a search or temp expression.
  ''' </summary>
  Private Sub ShowActivityFilter()
    ExportActivitesLabel.Text = CombinedActivityExpression
  End Sub

  Private Sub ShowAssociateFilter()
    ExportAssociatesLabel.Text = CombinedAssociateExpression
  End Sub

  Private Sub ShowContactFilter()
    ExportContactsLabel.Text = CombinedContactExpression
  End Sub

  ''' <summary>
  ''' The single helper used for database selection and for all three sends.
  ''' </summary>
  Private oOutlook As New OutlookHelper("Results Software")
  ''' <summary>
  ''' Search expressions come from saved filters through GetAdvancedQuery, and temp expressions come
  ''' from AddFilter. All start empty, so each label first shows the placeholder.
  ''' </summary>
  Private _activitySearchExpression As String = ""
  Private _activityTempExpression As String = ""
  Private _associateSearchExpression As String = ""
  Private _associateTempExpression As String = ""
  Private _contactSearchExpression As String = ""
  Private _contactTempExpression As String = ""

  ''' <summary>
  ''' True until the end of OutlookForm_Load; the combo TextChanged handlers return early while it
  ''' is set.
  ''' </summary>
  Private _isLoading As Boolean = True
End Class
