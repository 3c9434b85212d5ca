''' <summary>
''' Drives the invoices screen over Results_Orders. GetSQL returns invoices joined to their contacts
''' and to Lookup_InvoiceTerms, newest invoice date first. The restriction comes from the standard
''' search boxes or the advanced search and is merged with the record restrictions for table 43.
''' GridControl_GridInitialize then labels and formats the returned columns, and
''' GridControl_GridLoad applies the My view to the search control before the base load runs. Table
''' 43 is also the number the line items screen passes when it adds or opens invoices.
''' </summary>
Public Class InvoicesRENVAREL
    Inherits RENVAREL
    '============================================================================
    ' Class-level variables...
    '----------------------------------------------------------------------------
    Private ReadOnly _gridControl As New InvoicesGridControl
    ''' <summary>
    ''' Both controls are created once and handed out by the overridden properties, so GetSQL reads
    ''' the same search boxes the user fills in.
    ''' </summary>
    Private ReadOnly _searchControl As New InvoicesSearchControl
    '============================================================================
    ' Class functions...
    '----------------------------------------------------------------------------
    ''' <summary>
    '''  Constructor.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        '************************************************************************
        ' PROPERTIES OF GRID CONTROL:
        '------------------------------------------------------------------------
        ' DO NOT USE -99 SENTINEL VALUE FOR NEW ID... use longest value in current DB PLUS 9...
        '------------------------------------------------------------------------
        MyBase.New()
        ' The metadata is set before Initialize runs, so anything it reads already holds the
        ' invoices values.
        _tableNumber = 43
        _dataCenterName = "Invoices"
        _dataCenterTitle = "Invoices Data Management Center"
        _tableName = "Results_Orders"
        _primaryIdName = "InvoiceID"
        Initialize()
    End Sub
    '============================================================================
    ' Properties...
    '----------------------------------------------------------------------------
    Public Overrides ReadOnly Property AdvancedSearchControl() As AdvancedSearchControl
        Get
            Return _advancedSearchControl
        End Get
    End Property
    '----------------------------------------------------------------------------
    Public Overrides ReadOnly Property GridControl() As BaseGridControl
        Get
            Return _gridControl
        End Get
    End Property
    '----------------------------------------------------------------------------
    Public Overrides ReadOnly Property StandardSearchControl() As BaseSearchControl
        Get
            Return _searchControl
        End Get
    End Property
    '============================================================================
    ' Event handler functions...
    '----------------------------------------------------------------------------
    Public Overrides Sub GridControl_GridInitialize(ByVal sender As BaseGridControl,
                                           ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs)
        '-----------------------------------------------------------------------
        MyBase.GridControl_GridInitialize(sender, e)
        With _gridControl
            ' Checked is not among the columns GetSQL selects. Every other key below matches a
            ' column or alias in that query.
            .SetColumn("Checked", "", BaseGridControl.ColumnType.CheckBox, False, True)
            .SetColumn("ContactID", "Contact ID", BaseGridControl.ColumnType.NumericText)
            .SetColumn("ContactDisplayName", "Contact Display Name", BaseGridControl.ColumnType.Text, 200)
            .SetColumn("ContactType", "Contact Type")
            .SetColumn("ContactTerritory", "Contact Territory", BaseGridControl.ColumnType.Text, 100)
            .SetColumn("InvoiceID", "Invoice ID", BaseGridControl.ColumnType.NumericText)
            .SetColumn("InvoiceDate", "Invoice Date", BaseGridControl.ColumnType.Date, True)
            ' DueDate is not stored on the invoice; GetSQL computes it from the invoice's term.
            .SetColumn("DueDate", "Due Date", BaseGridControl.ColumnType.Date, True)
            .SetColumn("PurchaseOrder", "Purchase Order", BaseGridControl.ColumnType.Text, 120)
            .SetColumn("ClassCode", "Class", BaseGridControl.ColumnType.Text, 80)
            .SetColumn("InvoiceAmount", "Invoice Total", BaseGridControl.ColumnType.Currency, 150)
            .SetColumn("TaxAmount", "Tax Amount", BaseGridControl.ColumnType.Currency, 150)
            .SetColumn("PaymentAmount", "Payments Amount", BaseGridControl.ColumnType.Currency, 150)
            .SetColumn("BalanceDueAmount", "Balance Due", BaseGridControl.ColumnType.Currency, 150)
            .SetColumn("SalesRep", "Sales Rep.", BaseGridControl.ColumnType.Text, 100)
            .SetColumn("CategoryCode", "Proj./Opp. Code", BaseGridControl.ColumnType.Text, 120)
            .SetColumn("PrintedDate", "Printed Date", BaseGridControl.ColumnType.Date, True)
            .SetColumn("Term", "Term", BaseGridControl.ColumnType.Text, 100)
            .SetColumn("TaxRate", "% Tax Rate", BaseGridControl.ColumnType.Decimal, 70)
            .SetColumn("DiscountRate", "% Discount Rate", BaseGridControl.ColumnType.Decimal, 94)
            .SetColumn("Remarks", "Remarks", BaseGridControl.ColumnType.Text, 250)
            .SetColumn("UpdatedOn", "Updated On", BaseGridControl.ColumnType.Date, True)
            .SetColumn("UpdatedBy", "Updated By", BaseGridControl.ColumnType.Text, 90)
            .SetColumn("QBI_QBInvoiceNo", "QuickBooks Invoice #", BaseGridControl.ColumnType.Text, 120)
            .SetColumn("QBI_ExportOn", "Exported To QB", BaseGridControl.ColumnType.Date, True)
            .SetColumn("QBI_ImportOn", "Imported From QB", BaseGridControl.ColumnType.Date, True)
            .SetColumn("QBI_Match", "QB Match", BaseGridControl.ColumnType.Text, 100)
            ' Same rule as the line items screen. Totals are hidden on a LANLERA install when the
            ' user lacks "&Invoices Management", and otherwise all four amount columns are summed.
            If (Program.isLANLERA And Not Program.Security.ValidUser("&Invoices Management")) Then
            Else
                .SetSummaryColumn("InvoiceAmount")
                .SetSummaryColumn("TaxAmount")
                .SetSummaryColumn("PaymentAmount")
                .SetSummaryColumn("BalanceDueAmount")
            End If
        End With
        ' The layout is customized only after all columns and summaries have been defined.
        CustomizeGridLayout()
        AddHandler GridControl.ColumnsChanged, AddressOf GridControl_ColumnsChanged
    End Sub
    '----------------------------------------------------------------------------
    Public Overrides Sub GridControl_GridLoad(ByVal sender As BaseGridControl,
                                           ByVal e As BaseGridControl.GridEventArgs)
        '-----------------------------------------------------------------------
        If Search = SearchMode.Standard AndAlso View = ViewMode.My Then
            _searchControl.SetMy()
        End If
        MyBase.GridControl_GridLoad(sender, e)
    End Sub
    '============================================================================
    ' Protected functions...
    '----------------------------------------------------------------------------
    ' GetSQL is used to generate the SQL statement that populates the grid.
    Protected Overrides Function GetSQL(Optional ByVal mode As SearchMode = SearchMode.Standard) As String
        '------------------------------------------------------------------------
        Dim sql As String = ""
        Dim coreSQL As String = "SELECT "
        Dim sort As String = " ORDER BY "
        Dim joins As String = " FROM "
        Dim restrict As String = ""
        '------------------------------------------------------------------------
        sort = sort & " {0}.InvoiceDate DESC "
        coreSQL = coreSQL & " {0}.ContactID, Results_Contacts.DisplayName AS ContactDisplayName" _
                          & ", Results_Contacts.ContactType AS ContactType, Results_Contacts.Territory AS ContactTerritory" _
                          & ", {0}.InvoiceID, {0}.InvoiceDate, "
        ' The due date is the invoice date plus the term's days; a term with Days = 30 gives a
        ' date 30 days after InvoiceDate. When the term has no Days or no lookup row matches, the
        ' expression yields NULL.
        coreSQL = coreSQL & " CASE WHEN Lookup_InvoiceTerms.Days IS NULL THEN NULL ELSE DateAdd(day,Lookup_InvoiceTerms.Days,{0}.InvoiceDate) END AS DueDate, "
        coreSQL = coreSQL & " {0}.PurchaseOrder, {0}.ClassCode, {0}.InvoiceAmount, {0}.TaxAmount, {0}.PaymentAmount, {0}.BalanceDueAmount, {0}.SalesRep, {0}.CategoryCode, {0}.PrintedDate, {0}.Term, {0}.TaxRate, {0}.DiscountRate, {0}.Remarks, {0}.UpdatedOn, {0}.UpdatedBy, {0}.QBI_QBInvoiceNo, {0}.QBI_ExportOn, {0}.QBI_ImportOn, {0}.QBI_Match "
        ' Terms are matched on Term = Code. Both joins are outer, so an invoice with no contact or
        ' an unknown term is still listed, with NULL in those columns and in DueDate.
        joins = joins & " (({0} LEFT OUTER JOIN Results_Contacts ON {0}.ContactID = Results_Contacts.ContactID) LEFT OUTER JOIN Lookup_InvoiceTerms ON {0}.Term = Lookup_InvoiceTerms.Code) "
        If mode = SearchMode.Standard Then
            restrict = AddNumericCriteria(restrict, "{0}.InvoiceID", _searchControl.ResultsIDTextBox.Text)
            ' The QuickBooks number goes through AddCriteria rather than the name or numeric
            ' variants used for the other boxes.
            restrict = AddCriteria(restrict, "{0}.QBI_QBInvoiceNo", _searchControl.QBIDTextBox.Text)
            restrict = AddNameCriteria(restrict, "Results_Contacts.DisplayName", _searchControl.DisplayNameTextBox.Text)
            ' Both calls restrict InvoiceDate, one from each date box. The flag is True for the
            ' after box and False for the before box, so filling both bounds the date range.
            restrict = AddDateCriteria(restrict, "{0}.InvoiceDate", _searchControl.DateAfterUCC.Text, True)
            restrict = AddDateCriteria(restrict, "{0}.InvoiceDate", _searchControl.DateBeforeUCC.Text, False)
            restrict = AddNumericCriteria(restrict, "{0}.ContactID", _searchControl.ContactIDTextBox.Text)
            restrict = AddNameCriteria(restrict, "{0}.CategoryCode", _searchControl.OppCodeTextBox.Text)
            restrict = AddNameCriteria(restrict, "{0}.Remarks", _searchControl.RemarksTextBox.Text)
            restrict = AddRepAssignCriteria(restrict, _searchControl.SalesRepComboBox.Value.ToString(), "{0}.SalesRep", "{0}.SalesRep")
            ' Any "<invalid>" marker discards all standard criteria, which leaves only the record
            ' restrictions.
            If restrict.Contains("<invalid>") Then restrict = ""
        ElseIf mode = SearchMode.Advanced Then
            SetAdvancedSearch(restrict, joins)
        End If
        ' The criteria are merged with the record restrictions for table 43.
        restrict = DBHelper.GetCombinedPhrase({restrict, SWResults.GetRecordRestrictions(_tableNumber)})
        ' A phrase that does not already start with WHERE gets the prefix. An empty phrase leaves
        ' the query without a WHERE clause.
        If Not Trim(restrict).StartsWith("WHERE") And Len(Trim(restrict)) > 0 Then
            restrict = " WHERE " & restrict
        End If
        sql = coreSQL & joins & restrict & sort
        ' Each {0} in the assembled text is replaced by the table name. Other braces in the
        ' criteria are left as they are.
        Return sql.Replace("{0}", _tableName)
    End Function
    '----------------------------------------------------------------------------
    Protected Overrides Sub Initialize()
        ' Adds nothing to the base initialization.
        MyBase.Initialize()
    End Sub
    '----------------------------------------------------------------------------
    Protected Overrides Sub ShowFormTitle()
    End Sub
    '============================================================================
End Class
