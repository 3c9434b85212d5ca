''' <summary>
''' Runs a data center for sales opportunities: rows of Results_Projects whose IsOpportunity is 'Y',
''' joined to their contact and associate. The constructor sets the table identity fields and then
''' calls Initialize, which hooks the grid's graph event to a handler that opens GraphForm for the
''' selected codes. Program.isGartalix chooses one of two layouts, both in the grid columns set up
''' in GridControl_GridInitialize and in the SELECT list built by GetSQL. GetSQL adds filters from
''' the standard or advanced search and merges record restrictions. It then replaces every {0} with
''' the table name. GridControl_GridLoad prepares the search control for the My view before the base
''' load runs.
''' </summary>
Public Class SalesOpportunitiesRENVAREL
    Inherits RENVAREL

    ''' <summary>
    ''' The grid and search controls are created with the instance and returned by the overriding
    ''' properties below, so the base class, GetSQL and the handlers all work on these same two
    ''' objects.
    ''' </summary>
    Private ReadOnly _gridControl As New SalesOpportunitiesGridControl
    Private ReadOnly _searchControl As New SalesOpportunitiesSearchControl

#Region "Properties"

    Public Overrides ReadOnly Property AdvancedSearchControl() As AdvancedSearchControl
        Get
            ' _advancedSearchControl belongs to the base class; this override returns it unchanged
            ' rather than creating its own.
            Return Me._advancedSearchControl
        End Get
    End Property

    Public Overrides ReadOnly Property GridControl As BaseGridControl
        Get
            Return _gridControl
        End Get
    End Property

    Public Overrides ReadOnly Property StandardSearchControl As BaseSearchControl
        Get
            Return _searchControl
        End Get
    End Property

#End Region  'Properties

    Public Sub New()

        ' The table number is later passed to SWResults.GetRecordRestrictions in GetSQL to get the
        ' restrictions for this table.
        Me._tableNumber = 89
        Me._dataCenterName = "Sales Opportunities"
        Me._dataCenterTitle = "Sales Opportunities Data Management Center"
        ' _tableName replaces each {0} placeholder in the statement GetSQL returns and is also
        ' handed to GraphForm as its table.
        Me._tableName = "Results_Projects"
        Me._primaryIdName = "Code"
        ' The Code key is character data; the graph handler likewise passes FieldNameIsCharacter =
        ' True alongside this key.
        Me._primaryIdIsCharacter = True

        ' By this point the fields above are already set; the Initialize override runs the base
        ' setup and then attaches the graph handler to _gridControl.
        Initialize()

    End Sub

#Region "Defining Columns and view"
    ''' <summary>
    ''' Each column key must match a field name or AS alias selected by GetSQL in the same
    ''' Program.isGartalix branch. For example, ContactType and AssociateDisplayName come from aliases
    ''' there.
    ''' </summary>
    Public Overrides Sub GridControl_GridInitialize(sender As BaseGridControl, e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs)
        ' The base initialization runs first; the column setup below then applies its own
        ' captions, types and widths.
        MyBase.GridControl_GridInitialize(sender, e)
        With _gridControl
            ' The two layouts differ in more than order: the Gartalix one shows product line and
            ' GP columns and formats Opp_Probability as NumericText, while the other shows
            ' associate columns, Opp_Products and Opp_Count and formats Opp_Probability as
            ' Decimal.
            If Program.isGartalix Then
                ' Checked is not among the fields GetSQL selects, unlike every other key set here.
                .SetColumn("Checked", "", BaseGridControl.ColumnType.CheckBox, False, True)
                .SetColumn("AssignedTo", "Assigned To", BaseGridControl.ColumnType.Text, 110, , , , False)
                .SetColumn("SalesRep", "Sales Rep.", BaseGridControl.ColumnType.Text, 100, , , , False)
                .SetColumn("ContactID", "Contact ID", BaseGridControl.ColumnType.NumericText, 80, , , , False)
                .SetColumn("DisplayName", "Contact Display Name", BaseGridControl.ColumnType.Text, 200, , , , False)
                .SetColumn("ContactType", "Contact Type", BaseGridControl.ColumnType.Text, 80, , , , False)
                .SetColumn("Code", "Opp. Code", BaseGridControl.ColumnType.Text, 120, , , , False)
                .SetColumn("ProjectName", "Sales Opportunity Name", BaseGridControl.ColumnType.Text, 200, , , , False)
                .SetColumn("ZI_Product_Line", "Product Line", BaseGridControl.ColumnType.Text, 180, , , , False)
                .SetColumn("Opp_Amount", "Revenue", BaseGridControl.ColumnType.Currency, 150, , , , False)
                .SetColumn("ZI_GP", "GP", BaseGridControl.ColumnType.Currency, 150, , , , False)
                .SetColumn("ZI_GP_Percent", "GP %", BaseGridControl.ColumnType.NumericText, 70, , , , False)
                .SetColumn("ProjectType", "Opp. Type", BaseGridControl.ColumnType.Text, 100, , , , False)
                .SetColumn("ProjectStatus", "Status", BaseGridControl.ColumnType.Text, 100, , , , False)
                .SetColumn("ProjectStage", "Stage", BaseGridControl.ColumnType.Text, 90, , , , False)
                .SetColumn("ProjectSource", "Source", BaseGridControl.ColumnType.Text, 100, , , , False)
                .SetColumn("IsWon", "Opp. Won", BaseGridControl.ColumnType.Text, 60, Infragistics.Win.HAlign.Center)
                .SetColumn("IsLost", "Opp. Lost", BaseGridControl.ColumnType.Text, 60, Infragistics.Win.HAlign.Center)
                .SetColumn("Opp_Created", "Created", BaseGridControl.ColumnType.Date)
                .SetColumn("Opp_CloseBy", "Close By", BaseGridControl.ColumnType.Date)
                .SetColumn("Opp_Probability", "% To Close", BaseGridControl.ColumnType.NumericText, 70, , , , False)
                .SetColumn("Opp_NextSteps", "Next Steps", BaseGridControl.ColumnType.Text, 200, , , , False)
            Else
                .SetColumn("Checked", "", BaseGridControl.ColumnType.CheckBox, False, True)
                .SetColumn("SalesRep", "Sales Rep.", BaseGridControl.ColumnType.Text, 100, , , , False)
                .SetColumn("ContactID", "Contact ID", BaseGridControl.ColumnType.NumericText, 80, , , , False)
                .SetColumn("DisplayName", "Contact Display Name", BaseGridControl.ColumnType.Text, 200, , , , False)
                .SetColumn("ContactType", "Contact Type", BaseGridControl.ColumnType.Text, 80, , , , False)
                .SetColumn("AssociateID", "Associate ID", BaseGridControl.ColumnType.NumericText, 80, , , , False)
                .SetColumn("AssociateDisplayName", "Associate Display Name", BaseGridControl.ColumnType.Text, 200, , , , False)
                .SetColumn("Code", "Opp. Code", BaseGridControl.ColumnType.Text, 120, , , , False)
                .SetColumn("ProjectName", "Sales Opportunity Name", BaseGridControl.ColumnType.Text, 200, , , , False)
                .SetColumn("Opp_Probability", "% To Close", BaseGridControl.ColumnType.Decimal, 70, , , , False)
                .SetColumn("Opp_Created", "Created", BaseGridControl.ColumnType.Date)
                .SetColumn("Opp_CloseBy", "Close By", BaseGridControl.ColumnType.Date)
                .SetColumn("Opp_Amount", "Opp. Amount", BaseGridControl.ColumnType.Currency, 150, , , , False)
                .SetColumn("Opp_Count", "Unit Count", BaseGridControl.ColumnType.NumericText, 70, , , , False)
                .SetColumn("ProjectType", "Opp. Type", BaseGridControl.ColumnType.Text, 100, , , , False)
                .SetColumn("ProjectStatus", "Status", BaseGridControl.ColumnType.Text, 100, , , , False)
                .SetColumn("ProjectStage", "Stage", BaseGridControl.ColumnType.Text, 90, , , , False)
                .SetColumn("ProjectSource", "Source", BaseGridControl.ColumnType.Text, 100, , , , False)
                .SetColumn("Opp_Products", "Interested in Products/Services", BaseGridControl.ColumnType.Text, 200, , , , False)
                .SetColumn("IsWon", "Opp. Won", BaseGridControl.ColumnType.Text, 60, Infragistics.Win.HAlign.Center)
                .SetColumn("IsLost", "Opp. Lost", BaseGridControl.ColumnType.Text, 60, Infragistics.Win.HAlign.Center)
                .SetColumn("Opp_NextSteps", "Next Steps", BaseGridControl.ColumnType.Text, 200, , , , False)
                .SetColumn("AssignedTo", "Assigned To", BaseGridControl.ColumnType.Text, 110, , , , False)
            End If
            ' These four audit and import/export columns are set after the branch, so both layouts
            ' have them, and GetSQL selects them in both branches.
            .SetColumn("UpdatedOn", "Updated On", BaseGridControl.ColumnType.Date, 80, , , , False)
            .SetColumn("UpdatedBy", "Updated By", BaseGridControl.ColumnType.Text, 90, , , , False)
            .SetColumn("QBI_ExportOn", "Exported To QB", BaseGridControl.ColumnType.Date)
            .SetColumn("QBI_ImportOn", "Imported From QB", BaseGridControl.ColumnType.Date)

            ' Opp_Amount is the only column with a summary; {0:C2} formats the total as currency
            ' with two decimals, for example 1234.5 becomes 1,234.50 with the current currency
            ' symbol.
            .SetSummaryColumn("Opp_Amount", "{0:C2}")

        End With
        ' This runs only after every SetColumn call, so the reordering works on the complete
        ' column set.
        Call CustomizeGridLayout()   'This is putting the columns in the users favorite order
        AddHandler GridControl.ColumnsChanged, AddressOf GridControl_ColumnsChanged

    End Sub

    Public Overrides Sub GridControl_GridLoad(sender As BaseGridControl, e As BaseGridControl.GridEventArgs)
        ' SetMy is called only for a standard search in the My view, and before the base load so
        ' that the search control's state is in place when that load runs.
        If Me.Search = SearchMode.Standard AndAlso (Me.View = ViewMode.My) Then
            _searchControl.SetMy()
        End If

        MyBase.GridControl_GridLoad(sender, e)
    End Sub

#End Region 'Defining Columns and view

#Region "Events"

    ''' <summary>
    ''' Opens a modal GraphForm for the codes of the rows carried in e.PrimaryIDs; the Using block
    ''' disposes the form once the dialog closes.
    ''' </summary>
    Public Sub GridControl_SalesOpportunitiesGraph(sender As BaseGridControl, e As BaseGridControl.GridEventArgs)
        Using f As New GraphForm
            With f
                .DataCenter = _dataCenterName
                .TableName = _tableName
                .FieldName = _primaryIdName
                ' True because the key passed in FieldName is the character Code column.
                .FieldNameIsCharacter = True
                .IDs = e.PrimaryIDs
                .ShowDialog()
            End With
        End Using
    End Sub

#End Region  'Events

    ''' <summary>
    ''' The statement is assembled as SELECT list, FROM with joins, criteria and ORDER BY
    ''' ProjectName, all written with a {0} token that is replaced only at the end; with no filters
    ''' and no restrictions it reads roughly SELECT ... FROM ((Results_Projects LEFT OUTER JOIN ...)
    ''' ...) WHERE Results_Projects.IsOpportunity = 'Y' ORDER BY Results_Projects.ProjectName.
    ''' </summary>
    Protected Overrides Function GetSQL(Optional mode As SearchMode = SearchMode.Standard) As String

        Dim strSql As String = ""
        Dim strLists As String = "SELECT "
        Dim strOrder As String = " ORDER BY "
        Dim strFrom = " FROM "
        ' The criteria start with their own WHERE and the opportunity test, so every query is
        ' limited to IsOpportunity = 'Y' and the later prefix check adds no second WHERE.
        Dim strCriteria As String

        'simple query
        strCriteria = "WHERE {0}.IsOpportunity = 'Y' "

        strOrder &= " {0}.ProjectName "

        ' Both lists alias the two joined DisplayName fields apart, as DisplayName and
        ' AssociateDisplayName, so the grid keys are unambiguous; both lists also select
        ' AssociateID and AssociateDisplayName.
        If Program.isGartalix Then
            strLists &= " {0}.AssignedTo, {0}.SalesRep, {0}.ContactID, Results_Contacts.DisplayName, Results_Contacts.ContactType AS ContactType, {0}.AssociateID, " +
                        "Results_ContactAssociates.DisplayName AS AssociateDisplayName, {0}.Code, {0}.ProjectName, {0}.ZI_Product_Line, {0}.Opp_Amount, {0}.ZI_GP, {0}.ZI_GP_Percent, {0}.ProjectType, {0}.ProjectStatus, " +
                        "{0}.ProjectStage, {0}.ProjectSource, {0}.IsWon, {0}.IsLost, {0}.Opp_Created, {0}.Opp_CloseBy, " +
                        "{0}.Opp_Probability, {0}.Opp_NextSteps, {0}.UpdatedOn, {0}.UpdatedBy, {0}.QBI_ExportOn, {0}.QBI_ImportOn "
        Else
            strLists &= " {0}.SalesRep, {0}.ContactID, Results_Contacts.DisplayName, Results_Contacts.ContactType AS ContactType, {0}.AssociateID, " +
                        "Results_ContactAssociates.DisplayName AS AssociateDisplayName, {0}.Code, {0}.ProjectName, {0}.Opp_Probability, {0}.Opp_Created, {0}.Opp_CloseBy, {0}.Opp_Amount, {0}.ProjectType, {0}.ProjectStatus, " +
                        "{0}.ProjectStage, {0}.ProjectSource, {0}.Opp_Products, {0}.IsWon, {0}.IsLost, {0}.Opp_NextSteps, " +
                        "{0}.AssignedTo, {0}.UpdatedOn, {0}.UpdatedBy, {0}.QBI_ExportOn, {0}.QBI_ImportOn, {0}.Opp_Count "
        End If

        ' Left outer joins keep opportunities that have no matching contact or associate; the
        ' joined fields then come back null.
        strFrom &= " (({0} LEFT OUTER JOIN Results_Contacts ON {0}.ContactID = Results_Contacts.ContactID) " &
        "LEFT OUTER JOIN Results_ContactAssociates ON {0}.AssociateID = Results_ContactAssociates.AssociateID) "

        ' Each Add...Criteria helper takes the criteria built so far and returns them extended, so
        ' the filters accumulate in the order written.
        If mode = SearchMode.Standard Then
            strCriteria = AddNameDescriptionCriteria(strCriteria, _searchControl.OppNameTextBox.Text)
            strCriteria = AddCriteria(strCriteria, "{0}.Code", _searchControl.OppCodeTextBox.Text, False)
            strCriteria = AddCriteria(strCriteria, "{0}.ProjectSource", _searchControl.SourceComboBox.Value.ToString(), False)
            strCriteria = AddCriteria(strCriteria, "{0}.ProjectStatus", _searchControl.StatusComboBox.Value.ToString(), False)
            strCriteria = AddCriteria(strCriteria, "{0}.ProjectStage", _searchControl.StageComboBox.Value.ToString(), False)
            strCriteria = AddRepAssignCriteria(strCriteria, _searchControl.RepAssignComboBox.Value.ToString(), "{0}.SalesRep", "{0}.AssignedTo")
            ' The NUD value is handed to AddDateRangeCriteria as the window applied to
            ' Opp_CloseBy.
            strCriteria = AddDateRangeCriteria(strCriteria, "{0}.Opp_CloseBy", _searchControl.CloseWithinNUD.Value)
            ' Nulls in IsWon, IsLost and EXCLUDEFROMLIST count the same as 'N', so rows that were
            ' never flagged still pass the active-only filter.
            If _searchControl.ActiveOnlyCheckBox.Checked Then
                strCriteria = SWResults.AddAnd(strCriteria) & "(({0}.IsWon = 'N' OR {0}.IsWon Is Null) and  ({0}.IsLost = 'N' or {0}.IsLost Is Null) and ({0}.EXCLUDEFROMLIST = 'N' or {0}.EXCLUDEFROMLIST Is Null))"
            End If
            If _searchControl.WonCheckBox.Checked Then
                strCriteria = SWResults.AddAnd(strCriteria) & "(ISWon =  'Y')"
            End If
            If _searchControl.LostCheckBox.Checked Then
                strCriteria = SWResults.AddAnd(strCriteria) & "(IsLost = 'Y')"
            End If
        ElseIf mode = SearchMode.Advanced Then
            ' Advanced mode hands both the criteria and the FROM clause to SetAdvancedSearch; any
            ' other mode keeps only the opportunity test before restrictions.
            SetAdvancedSearch(strCriteria, strFrom)
        End If

        ' The record restrictions for table 89 are merged into the criteria in both modes, after
        ' the search filters.
        strCriteria = DBHelper.GetCombinedPhrase(strCriteria, SWResults.GetRecordRestrictions(Me._tableNumber))

        'Combine the phrases into one large select statement
        If Not (Trim(strCriteria).StartsWith("WHERE")) And Len(Trim(strCriteria)) > 0 Then
            ' The WHERE prefix is added only when the merged criteria are non-blank and do not
            ' already start with WHERE.
            strCriteria = " WHERE " & strCriteria 'need to add where clause
        End If

        'And and the sort order
        strSql = strLists & strFrom & strCriteria & strOrder


        ' The Replace covers the whole statement, so {0} tokens in the lists, joins, helper
        ' criteria and advanced-search text all become Results_Projects.
        Return strSql.Replace("{0}", _tableName)
    End Function

    Protected Overrides Sub Initialize()
        MyBase.Initialize()
        ' Routes the grid's SalesOpportunitiesGraph event to the handler above; the base setup
        ' runs first.
        AddHandler _gridControl.SalesOpportunitiesGraph, AddressOf GridControl_SalesOpportunitiesGraph

    End Sub
    ''' <summary>
    ''' An empty override, so nothing happens when ShowFormTitle is called for this data center.
    ''' </summary>
    Protected Overrides Sub ShowFormTitle()

    End Sub

End Class
