' Builds a data-center view of ordered FENMEDOR products, each joined with its contact and license
' detail rows. The constructor sets the identity fields, the table name and the primary key name,
' then runs Initialize. GridControl_GridInitialize defines grid columns whose keys match the
' column names and aliases returned by GetSQL. GetSQL assembles a SELECT over the products table,
' adds a filter from the standard search control or from advanced search, merges in the record
' restrictions for this table number, and puts _tableName in place of every {0} placeholder.
Imports ResultsFramework

''' <summary>
''' Lists ordered FENMEDOR products with their contact and license detail fields, one grid row per joined
''' result row.
''' </summary>
Public Class FENMEDORProductsRENVAREL : Inherits RENVAREL

  Public Sub New()
    _tableNumber = 206
    _dataCenterName = "FENMEDOR Products"
    _dataCenterTitle = "FENMEDOR Products Data Management Center"
    _formTitle = "FENMEDOR Products"

    ' Every {0} in the SQL built by GetSQL is replaced with this table name.
    _tableName = "Results_FENMEDOR_ProductsOrdered"
    _primaryIdName = "ProductsOrderedID"

    ' Runs after every field above is assigned, so the base Initialize that the override forwards
    ' to can read them.
    Initialize()
  End Sub

  ''' <summary>
  ''' Starts empty and nothing in this class assigns it, so DuplicatesField returns an empty string
  ''' here.
  ''' </summary>
  Private _duplicatesField As String = ""
  Public ReadOnly Property DuplicatesField() As String
    Get
      Return _duplicatesField
    End Get
  End Property

  ''' <summary>
  ''' One grid instance per object: the GridControl override hands out the same instance that
  ''' GridControl_GridInitialize configures.
  ''' </summary>
  Private ReadOnly _gridControl As New FENMEDORProductsGridControl
  Public Overrides ReadOnly Property GridControl() As BaseGridControl
    Get
      Return _gridControl
    End Get
  End Property

  ''' <summary>
  ''' GetSQL reads its standard-mode filter from this same instance, so the filter follows what the
  ''' user entered in the control this property returns.
  ''' </summary>
  Private ReadOnly _searchControl As New FENMEDORProductsSearchControl
  Public Overrides ReadOnly Property StandardSearchControl() As BaseSearchControl
    Get
      Return _searchControl
    End Get
  End Property

  Private _advancedSearchControl As New ContactsAdvancedSearchControl
  Public Overrides ReadOnly Property AdvancedSearchControl() As AdvancedSearchControl
    Get
      Return _advancedSearchControl
    End Get
  End Property

  ''' <summary>
  ''' The base setup runs first, then the columns are added. Each key must equal a column name or
  ''' alias in the GetSQL result, for example ProductUsers and LicenseUsers.
  ''' </summary>
  Public Overrides Sub GridControl_GridInitialize(sender As BaseGridControl, e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs)
    MyBase.GridControl_GridInitialize(sender, e)

    With _gridControl
      'add the columns to our grid
      .SetColumn("Checked", "", BaseGridControl.ColumnType.CheckBox, False, True)
      .SetColumn("ContactID", "Contact ID", BaseGridControl.ColumnType.NumericText, 80, True, False)
      .SetColumn("DisplayName", "Display Name", BaseGridControl.ColumnType.Text, 200, True, False)
      .SetColumn("Email", "Email", BaseGridControl.ColumnType.Text, 110, True, False)
      .SetColumn("PhoneWork", "Phone", BaseGridControl.ColumnType.Text, 110, True, False)
      .SetColumn("ContactType", "Contact Type", BaseGridControl.ColumnType.Text, 110, True, False)
      .SetColumn("IRPCAN", "CAN", BaseGridControl.ColumnType.NumericText, 80, True, False)
      .SetColumn("OriginalOrderNumber", "Original Order #", BaseGridControl.ColumnType.Text, 110, True, False)
      .SetColumn("IRPProduct", "Product", BaseGridControl.ColumnType.Text, 110, True, False)
      .SetColumn("IRPProduct", "Product", BaseGridControl.ColumnType.Text, 110, True, False)
      .SetColumn("IRPProductType", "Product Type", BaseGridControl.ColumnType.Text, 100, True, False)
      .SetColumn("IRPVersionYear", "Version/Year", BaseGridControl.ColumnType.Text, 100, True, False)
      .SetColumn("DateSold", "Date Sold", BaseGridControl.ColumnType.Date, True)
      .SetColumn("PromoType", "Promo Type", BaseGridControl.ColumnType.Text, 100, True, False)
      ' ProductUsers and LicenseUsers are aliases that GetSQL gives the two Users columns, which
      ' come from different tables; ProductRemarks and LicenseRemarks split the two Remarks
      ' columns the same way.
      .SetColumn("ProductUsers", "Product Users", BaseGridControl.ColumnType.NumericText, 80, True, False)
      .SetColumn("RenewalDate", "Renewal Date", BaseGridControl.ColumnType.Date, True)
      .SetColumn("SalesPrice", "Sales Price", BaseGridControl.ColumnType.Currency, 100, True, False)
      .SetColumn("SalesRep", "Sales Rep", BaseGridControl.ColumnType.Text, 100, True, False)
      .SetColumn("BillingFrequency", "Billing Frequency", BaseGridControl.ColumnType.Text, 100, True, False)
      .SetColumn("ProductRemarks", "Product Remarks", BaseGridControl.ColumnType.Text, 200, True, False)
      .SetColumn("LicenseNumber", "License Number", BaseGridControl.ColumnType.Text, 100, True, False)
      .SetColumn("ProductKey", "Product Key", BaseGridControl.ColumnType.Text, 100, True, False)
      .SetColumn("ValidationKey", "Validation Key", BaseGridControl.ColumnType.Text, 100, True, False)
      .SetColumn("MIDNumber", "MID Number", BaseGridControl.ColumnType.Text, 100, True, False)
      .SetColumn("MIDLocation", "MID Location", BaseGridControl.ColumnType.Text, 100, True, False)
      .SetColumn("LicenseUsers", "License Users", BaseGridControl.ColumnType.NumericText, 80, True, False)
      .SetColumn("LicenseStatus", "License Status", BaseGridControl.ColumnType.Text, 100, True, False)
      .SetColumn("PayrollKey", "Payroll Key", BaseGridControl.ColumnType.Text, 100, True, False)
      .SetColumn("EIN", "EIN", BaseGridControl.ColumnType.Text, 100, True, False)
      .SetColumn("LicenseRemarks", "License Remarks", BaseGridControl.ColumnType.Text, 200, True, False)
      .SetColumn("UpdatedOn", "Updated On", BaseGridControl.ColumnType.Date, True)
      .SetColumn("UpdatedBy", "Updated By", BaseGridControl.ColumnType.Text, 90, True, False)
      .SetColumn("AddedOn", "Added On", BaseGridControl.ColumnType.Date, True)
      .SetColumn("AddedBy", "Added By", BaseGridControl.ColumnType.Text, 90, True, False)
      ' Adds a summary that totals SalesPrice and formats it as currency with two decimals, so
      ' rows of 10.5 and 20 show the total 30.50 in the current culture's currency format.
      .SetSummaryColumn("SalesPrice", "Total: {0:C2}")
    End With

    ' Layout customization runs only after all the columns above exist, and the ColumnsChanged
    ' handler is attached after it.
    CustomizeGridLayout()
    AddHandler GridControl.ColumnsChanged, AddressOf GridControl_ColumnsChanged

  End Sub

  ''' <summary>
  ''' Only forwards to the base load.
  ''' </summary>
  Public Overrides Sub GridControl_GridLoad(sender As BaseGridControl, e As BaseGridControl.GridEventArgs)
    MyBase.GridControl_GridLoad(sender, e)
  End Sub


  ''' <summary>
  ''' Joins products to contacts and license detail, then filters. In Standard mode the filter comes
  ''' from the search control, and in Advanced mode SetAdvancedSearch gets both the WHERE and FROM
  ''' strings. In any other mode only the record restrictions apply.
  ''' </summary>
  Protected Overrides Function GetSQL(Optional ByVal mode As SearchMode = SearchMode.Standard) As String

    Dim SQL As String = ""
    Dim SQLSelect As String = "SELECT "
    Dim SQLOrderBy As String = " ORDER BY "
    Dim SQLFrom As String = " FROM "
    Dim SQLWhere As String = ""

    ' Newest orders come first because the ordering is by descending primary key.
    SQLOrderBy += " {0}.ProductsOrderedID DESC "

    SQLSelect += " {0}.ProductsOrderedID, " _
               & "{0}.ContactID, " _
               & "Results_Contacts.DisplayName, " _
               & "Results_Contacts.ContactType, " _
               & "Results_Contacts.IRPCAN, " _
               & "Results_Contacts.PhoneWork, " _
               & "Results_Contacts.Email, " _
               & "{0}.OriginalOrderNumber, " _
               & "{0}.IRPProduct, " _
               & "{0}.IRPProductType, " _
               & "{0}.IRPVersionYear, " _
               & "{0}.DateSold, " _
               & "{0}.PromoType, " _
               & "{0}.Users AS ProductUsers, " _
               & "{0}.RenewalDate, " _
               & "{0}.SalesPrice, " _
               & "{0}.SalesRep, " _
               & "{0}.BillingFrequency, " _
               & "{0}.Remarks AS ProductRemarks," _
               & "RESULTS_FENMEDOR_ProductsOrderedDetail.LicenseNumber, " _
               & "RESULTS_FENMEDOR_ProductsOrderedDetail.ProductKey, " _
               & "RESULTS_FENMEDOR_ProductsOrderedDetail.ValidationKey, " _
               & "RESULTS_FENMEDOR_ProductsOrderedDetail.MIDNumber, " _
               & "RESULTS_FENMEDOR_ProductsOrderedDetail.MIDLocation, " _
               & "RESULTS_FENMEDOR_ProductsOrderedDetail.Users as LicenseUsers, " _
               & "RESULTS_FENMEDOR_ProductsOrderedDetail.LicenseStatus, " _
               & "RESULTS_FENMEDOR_ProductsOrderedDetail.PayrollKey, " _
               & "RESULTS_FENMEDOR_ProductsOrderedDetail.EIN, " _
               & "RESULTS_FENMEDOR_ProductsOrderedDetail.Remarks as LicenseRemarks, " _
               & "{0}.UpdatedOn, " _
               & "{0}.UpdatedBy, " _
               & "{0}.AddedOn, " _
               & "{0}.AddedBy "

    ' The outer joins keep every ordered product even when it has no contact or no detail row, and
    ' those columns then come back null. A product with several detail rows appears once per
    ' detail row.
    SQLFrom += "({0} LEFT OUTER JOIN Results_Contacts ON {0}.ContactID = Results_Contacts.ContactID) LEFT OUTER JOIN RESULTS_FENMEDOR_ProductsOrderedDetail ON {0}.ProductsOrderedID = RESULTS_FENMEDOR_ProductsOrderedDetail.ProductsOrderedID"

    If mode = SearchMode.Standard Then
      SQLWhere = _searchControl.GetFilter
    ElseIf mode = SearchMode.Advanced Then
      SetAdvancedSearch(SQLWhere, SQLFrom)
    End If

    ' Record restrictions for table number _TableNumber are combined with whatever filter was
    ' built above, so they also apply when the filter is empty.
    SQLWhere = DBHelper.GetCombinedPhrase(SQLWhere, SWResults.GetRecordRestrictions(_TableNumber))

    ' The WHERE keyword is added only when the combined phrase is non-blank and lacks it. "Status
    ' = 1" becomes " WHERE Status = 1", and an empty phrase leaves the query unfiltered.
    If (Not Trim(SQLWhere).StartsWith("WHERE")) And Len(Trim(SQLWhere)) > 0 Then
      SQLWhere = " WHERE " & SQLWhere
    End If

    SQL = SQLSelect & SQLFrom & SQLWhere & SQLOrderBy

    ' Every {0}, including any inside the filter text, becomes the table name, so "{0}.ContactID"
    ' turns into "Results_FENMEDOR_ProductsOrdered.ContactID".
    Return SQL.Replace("{0}", _tableName)

  End Function

  ''' <summary>
  ''' The override has an empty body and does not call the base, so no form title is shown by this
  ''' class.
  ''' </summary>
  Protected Overrides Sub ShowFormTitle()

  End Sub

  ''' <summary>
  ''' Only forwards to the base initialization.
  ''' </summary>
  Protected Overrides Sub Initialize()
    MyBase.Initialize()
  End Sub

End Class
