' Supports a reports listing screen by building SQL filter fragments, loading report rows into a
' DataTable and mapping report table numbers to other table numbers. Search criteria, paging, sort
' and selection values live in the web session through the properties at the end, so they persist
' between requests. SearchForRecord writes new search criteria into those properties and reports
' whether any changed. LoadReports reads the ReportsModule session value to limit rows to one
' section, then appends the caller's WHERE fragment and sort text. GetProperties lists the session
' keys involved.
Imports CommonSystem.clsSystem
Imports BelnoRen.Core
Imports System.Web


Public Class clsReports
    Inherits WebActivities

    'Convert report table numbers to old object table numbers for linking to later functionality
    Public Function ConvertTableNumber(ByVal v_lngTableNumber As Long) As Integer
        Dim vLngTabNum As Long = v_lngTableNumber

        Select Case v_lngTableNumber
            Case 57
                vLngTabNum = 30 'Phase 2 - Services
            Case 59
                vLngTabNum = 42 'Recurring Orders
            Case 60
                vLngTabNum = 44 'Recurring Invoices
            Case 61
                vLngTabNum = 34 'Debit Memos
            Case 62
                vLngTabNum = 43 'Quotes
            Case 63
                vLngTabNum = 45 'Credit Memos
            Case 64
                ' For one specific customer code, case 64 maps to 139; every other customer gets
                ' 27. String.Equals is case-sensitive, so the customer value must match exactly.
                If Sys.Customer.Equals("DORLEDEX") Then
                    vLngTabNum = 139
                Else
                    vLngTabNum = 27 'Sales Orders
                End If
            Case 65
                vLngTabNum = 31 'Purchase Orders
            Case 66
                vLngTabNum = 32 'Invoices
            Case 112
                vLngTabNum = 91 'Service Orders
            Case 109
                vLngTabNum = 95 'Service Orders
            Case 108
                vLngTabNum = 97 'Activity Groups
            Case 107
                vLngTabNum = 89 'Pick Tickets
            Case 142
                vLngTabNum = 76 'Price Levels
        End Select

        Return vLngTabNum
    End Function

    'Construct the WHERE clause for the SQL statement
    Public Function FormatWhereClause(ByVal Template As Integer, ByVal WebOnly As Boolean) As String
        Dim strWhere As String = ""

        'Separate Templates from Reports
        'True = Template
        'False = Report
        Select Case Template
            ' Template 0, or any value other than 1 or 2, adds no template filter, so both
            ' templates and reports match.
            Case 0

            Case 1 'Templates
                ' Access is given True/False as boolean literals, while other database types get
                ' 1/0.
                strWhere = " AND SWReports.Template = " & IIf(Sys.DBType = DBTypeType.DBAccess, "True", "1") & " "
            Case 2 'Reports
                strWhere = " AND SWReports.Template = " & IIf(Sys.DBType = DBTypeType.DBAccess, "False", "0") & " "
        End Select
        ' The SQL Server branch casts Document to varchar before taking LEN, while other database
        ' types apply LEN to the column directly. Rows with an empty Document fail the test.
        If WebOnly Then 'If only want to see items that have information in the Doument field (True CONDITION)
            strWhere = strWhere & " AND " & IIf(Sys.DBType = DBTypeType.DBSqlServer, "LEN(Cast(Document as varchar)) > 0 ", "LEN(Document) > 0") & " "
        End If
        ' Unless the security object allows overriding the private flag, a row must be non-private
        ' or owned by the current user. Single quotes in the user ID are doubled so the value
        ' stays inside its SQL literal; for example, O'Neil becomes O''Neil.
        If Not Sys.objSecurity.OverridePrivateFlag() Then
            strWhere = strWhere & " AND (Private = " & IIf(Sys.DBType = DBTypeType.DBAccess, "False", "0") & " OR Owner = '" & Replace(CStr(Sys.objSecurity.UserID), "'", "''") & "') "
        End If

        Return strWhere
    End Function

    'Search report fields for a match
    Public Function SearchForRecord(ByVal ReportName As String, ByVal ReportNumber As String, ByVal ReportModule As String, ByVal ReportDesc As String, ByVal ReportLayout As String, ByVal ReportFilter As String, ByVal ReportSort As String) As Boolean
        Dim intChanges As Integer = 0

        If ReportName <> txtbSrchRptName Then
            txtbSrchRptName = ReportName
            intChanges = intChanges + 1
        End If

        If ReportNumber <> txtbSrchRptNumber Then
            txtbSrchRptNumber = ReportNumber
            intChanges = intChanges + 1
        End If

        If ReportModule <> txtbSrchRptModule Then
            txtbSrchRptModule = ReportModule
            intChanges = intChanges + 1
        End If

        If ReportDesc <> txtbSrchRptDesc Then
            txtbSrchRptDesc = ReportDesc
            intChanges = intChanges + 1
        End If

        If ReportLayout <> txtbSrchRptLayout Then
            txtbSrchRptLayout = ReportLayout
            intChanges = intChanges + 1
        End If

        If ReportFilter <> txtbSrchRptFilter Then
            txtbSrchRptFilter = ReportFilter
            intChanges = intChanges + 1
        End If

        If ReportSort <> txtbSrchRptSort Then
            txtbSrchRptSort = ReportSort
            intChanges = intChanges + 1
        End If

        If intChanges > 0 Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Selects eight columns from Results_Reports, limits them by the section in ReportsModule,
    ''' then appends WhereClause and ORDER BY SortClause. Each row is copied into a DataTable whose
    ''' eight columns are all text. If the query fails or returns no rows, the table comes back with
    ''' its columns but no rows.
    ''' </summary>
    Public Function LoadReports(ByVal WhereClause As String, ByVal SortClause As String) As DataTable
        Dim SQLStr As String = ""
        Dim Arrayset As New CommonDBLayer.Arrayset
        Dim dtbReports As New DataTable
        Dim dtrRow() As String
        Dim arrValues() As String
        Dim WhereStr As String = "WHERE "

        'Create columns for the datatable object
        dtbReports.Columns.Add("ReportID")
        dtbReports.Columns.Add("ReportModule")
        dtbReports.Columns.Add("ReportNumber")
        dtbReports.Columns.Add("ReportName")
        dtbReports.Columns.Add("ReportDescription")
        dtbReports.Columns.Add("ReportLayout")
        dtbReports.Columns.Add("ReportFilter")
        dtbReports.Columns.Add("ReportSort")

        SQLStr = "SELECT ReportID, ReportModule, REPORTNUMBER, ReportName, ReportDescription, ReportLayout, ReportFilter, ReportSort FROM Results_Reports "

        'Parses the section in which the report exists, may add records to WhereStr (see EXPENSES)
        Select Case ReportsModule
            Case "EXPENSES"
                WhereStr = WhereStr & "Results_Reports.ReportModule LIKE 'EXPENSES" & Lib_SOLROTIA_Utilities.SQL_WildCard(Sys.DBType, True) & ""
            Case "PRODUCTS"
                WhereStr = WhereStr & "Results_Reports.ReportModule LIKE 'PRODUCTS" & Lib_SOLROTIA_Utilities.SQL_WildCard(Sys.DBType, True) & ""
            Case "PAYMENTS"
                WhereStr = WhereStr & "Results_Reports.ReportModule LIKE 'PAYMENTS" & Lib_SOLROTIA_Utilities.SQL_WildCard(Sys.DBType, True) & ""
            Case "ORDERSDETAIL"
                WhereStr = WhereStr & "Results_Reports.ReportModule LIKE 'ORDERSDETAIL" & Lib_SOLROTIA_Utilities.SQL_WildCard(Sys.DBType, True) & ""
            Case "ORDERS"
                WhereStr = WhereStr & "(Results_Reports.ReportModule = 'ORDERS-REPORTS' OR Results_Reports.ReportModule = 'ORDERS-SUMMARY')"
            Case "PROJECTS"
                WhereStr = WhereStr & "Results_Reports.ReportModule LIKE 'PROJECTS" & Lib_SOLROTIA_Utilities.SQL_WildCard(Sys.DBType, True) & ""
            Case "ORDERS-INVOICES"
                WhereStr = WhereStr & "Results_Reports.ReportModule = 'ORDERS-INVOICES'"
            Case "ACTIVITIES"
                WhereStr = WhereStr & "Results_Reports.ReportModule LIKE 'ACTIVITIES" & Lib_SOLROTIA_Utilities.SQL_WildCard(Sys.DBType, True) & ""
            Case "CONTACTS-DUPLICATES"
                WhereStr = WhereStr & "Results_Reports.ReportModule = 'CONTACTS-DUPLICATES'"
            Case "CONTACTS-LABELS"
                WhereStr = WhereStr & "Results_Reports.ReportModule = 'CONTACTS-LABELS'"
            Case "SALES-OPPORTUNITIES"
                WhereStr = WhereStr & "Results_Reports.ReportModule = 'SALES-REPORTS'"
            Case "QUOTES"
                WhereStr = WhereStr & "Results_Reports.ReportModule = 'QUOTES'"
            Case "QUOTES_PRINT"
                WhereStr = WhereStr & "Results_Reports.ReportModule = 'QUOTES'"
            Case "SERVICE-ORDERS"
                WhereStr = WhereStr & "Results_Reports.ReportModule = 'SERVICE-ORDERS'"
            Case "CONTACTS"
                ' Financial contact reports are added when the session's portal flag is set or the
                ' user passes the Orders/Invoicing security check. Otherwise only the reports and
                ' summary modules are included.
                If Sys.WebParent.Session("DORLEDEXReportingPortal") Then
                    WhereStr = WhereStr & "(Results_Reports.ReportModule = 'CONTACTS-REPORTS' OR Results_Reports.ReportModule = 'CONTACTS-SUMMARY' OR Results_Reports.ReportModule = 'CONTACTS-FINANCIAL')"
                Else
                    If Sys.objSecurity.ValidUser("&Orders/Invoicing") Then
                        WhereStr = WhereStr & "(Results_Reports.ReportModule = 'CONTACTS-REPORTS' OR Results_Reports.ReportModule = 'CONTACTS-SUMMARY' OR Results_Reports.ReportModule = 'CONTACTS-FINANCIAL')"
                    Else
                        WhereStr = WhereStr & "(Results_Reports.ReportModule = 'CONTACTS-REPORTS' OR Results_Reports.ReportModule = 'CONTACTS-SUMMARY')"
                    End If
                End If
            Case "CONTACTS-SUMMARY"
                WhereStr = WhereStr & "Results_Reports.ReportModule = 'CONTACTS-SUMMARY'"
            Case "SALESORDER_PRINT"
                WhereStr = WhereStr & "Results_Reports.ReportModule = 'SALES-ORDERS'"
        End Select

        'Add the full What clause and the Where clause to the SQL String
        If Len(WhereStr) > 6 Then
            SQLStr = SQLStr & WhereStr & WhereClause & " ORDER BY " & SortClause
        Else
            SQLStr = SQLStr & WhereClause & " ORDER BY " & SortClause
        End If

        If Sys.objCommonDB.OpenArraySet(SQLStr, Arrayset) Then
            If Not Arrayset.IsEmptySet Then
                While Not Arrayset.EOF
                    ' ReDim creates a fresh eight-element array (indexes 0 to 7) for every row.
                    ' Its positions follow the column order defined above, because Rows.Add
                    ' assigns the array's values to the columns in sequence.
                    ReDim arrValues(7)
                    arrValues(0) = Arrayset.DefField("ReportID").Value
                    arrValues(1) = Arrayset.DefField("ReportModule").Value
                    arrValues(2) = Arrayset.DefField("ReportNumber").Value
                    arrValues(3) = Arrayset.DefField("ReportName").Value
                    arrValues(4) = Arrayset.DefField("ReportDescription").Value
                    arrValues(5) = Arrayset.DefField("ReportLayout").Value
                    arrValues(6) = Arrayset.DefField("ReportFilter").Value
                    arrValues(7) = Arrayset.DefField("Reportsort").Value
                    dtrRow = arrValues
                    dtbReports.Rows.Add(dtrRow)
                    Arrayset.MoveNext()
                End While
            End If
        End If

        ' The result is assigned through the function name rather than returned, so the cleanup
        ' lines below still run before the function exits.
        LoadReports = dtbReports
        Arrayset.CloseArraySet()

        dtbReports.Dispose()
        arrValues = Nothing
        dtrRow = Nothing
    End Function

    ''' <summary>
    ''' Returns the ReportName of the row whose ReportID matches, or "" when the query fails or
    ''' finds no row. Because ReportID is an Integer, only digits are concatenated into the SQL.
    ''' </summary>
    Public Function GetReportFormat(ByVal ReportID As Integer) As String
        Dim strReportFormat As String = ""
        'Bit that loads up the Reports information
        Dim strSQL As String = ""
        Dim colReportsData As CommonDBLayer.Arrayset
        colReportsData = New CommonDBLayer.Arrayset
        strSQL = "SELECT ReportName FROM Results_Reports WHERE ReportID = " & ReportID
        If Sys.objCommonDB.OpenArraySet(strSQL, colReportsData) Then
            If Not colReportsData.IsEmptySet() Then
                strReportFormat = colReportsData.DefField("ReportName").Value
            End If
        End If

        colReportsData.CloseArraySet()
        Return strReportFormat
    End Function

    Public Function ShowFilterCondition(ByVal V_strCondition As String) As String
        ' A condition that is empty or only whitespace is shown as the placeholder text; any other
        ' value is returned unchanged, including its surrounding spaces.
        Return IIf(Len(Trim(V_strCondition)) = 0, "{{Include All Records}}", V_strCondition)
    End Function

    ''' <summary>
    ''' Each property below reads and writes XSession under a key identical to its own name, so
    ''' values survive across requests within a session. Renaming a property or key here also
    ''' requires updating the matching entry in GetProperties.
    ''' </summary>
    Public Property txtbSrchRptModule() As String
        Get
            Return Sys.WebParent.XSession()("txtbSrchRptModule")
        End Get
        Set(ByVal value As String)
            Sys.WebParent.XSession()("txtbSrchRptModule") = value
        End Set
    End Property

    Public Property txtbSrchRptNumber() As String
        Get
            Return Sys.WebParent.XSession()("txtbSrchRptNumber")
        End Get
        Set(ByVal value As String)
            Sys.WebParent.XSession()("txtbSrchRptNumber") = value
        End Set
    End Property

    Public Property txtbSrchRptName() As String
        Get
            Return Sys.WebParent.XSession()("txtbSrchRptName")
        End Get
        Set(ByVal value As String)
            Sys.WebParent.XSession()("txtbSrchRptName") = value
        End Set
    End Property

    Public Property txtbSrchRptDesc() As String
        Get
            Return Sys.WebParent.XSession()("txtbSrchRptDesc")
        End Get
        Set(ByVal value As String)
            Sys.WebParent.XSession()("txtbSrchRptDesc") = value
        End Set
    End Property

    Public Property txtbSrchRptLayout() As String
        Get
            Return Sys.WebParent.XSession()("txtbSrchRptLayout")
        End Get
        Set(ByVal value As String)
            Sys.WebParent.XSession()("txtbSrchRptLayout") = value
        End Set
    End Property

    Public Property txtbSrchRptFilter() As String
        Get
            Return Sys.WebParent.XSession()("txtbSrchRptFilter")
        End Get
        Set(ByVal value As String)
            Sys.WebParent.XSession()("txtbSrchRptFilter") = value
        End Set
    End Property

    Public Property txtbSrchRptSort() As String
        Get
            Return Sys.WebParent.XSession()("txtbSrchRptSort")
        End Get
        Set(ByVal value As String)
            Sys.WebParent.XSession()("txtbSrchRptSort") = value
        End Set
    End Property

    ''' <summary>
    ''' The page size and current page are held in the session and converted to Integer implicitly
    ''' when read.
    ''' </summary>
    Public Property ReportsPageSize() As Integer
        Get
            Return Sys.WebParent.XSession()("ReportsPageSize")
        End Get
        Set(ByVal value As Integer)
            Sys.WebParent.XSession()("ReportsPageSize") = value
        End Set
    End Property

    Public Property ReportsCurrentPage() As Integer
        Get
            Return Sys.WebParent.XSession()("ReportsCurrentPage")
        End Get
        Set(ByVal value As Integer)
            Sys.WebParent.XSession()("ReportsCurrentPage") = value
        End Set
    End Property

    Public Property ReportsTableNumber() As String
        Get
            Return Sys.WebParent.XSession()("ReportsTableNumber")
        End Get
        Set(ByVal value As String)
            Sys.WebParent.XSession()("ReportsTableNumber") = value
        End Set
    End Property

    Public Property ReportsSysRow() As String
        Get
            Return Sys.WebParent.XSession()("ReportsSysRow")
        End Get
        Set(ByVal value As String)
            Sys.WebParent.XSession()("ReportsSysRow") = value
        End Set
    End Property

    ''' <summary>
    ''' ReportID here is a session-backed string, separate from the Integer parameter of
    ''' GetReportFormat.
    ''' </summary>
    Public Property ReportID() As String
        Get
            Return Sys.WebParent.XSession()("ReportID")
        End Get
        Set(ByVal value As String)
            Sys.WebParent.XSession()("ReportID") = value
        End Set
    End Property

    Public Property ReportsProjectCode() As String
        Get
            Return Sys.WebParent.XSession()("ReportsProjectCode")
        End Get
        Set(ByVal value As String)
            Sys.WebParent.XSession()("ReportsProjectCode") = value
        End Set
    End Property

    Public Property ReportsContactID() As String
        Get
            Return Sys.WebParent.XSession()("ReportsContactID")
        End Get
        Set(ByVal value As String)
            Sys.WebParent.XSession()("ReportsContactID") = value
        End Set
    End Property

    Public Property ReportsInvoiceID() As String
        Get
            Return Sys.WebParent.XSession()("ReportsInvoiceID")
        End Get
        Set(ByVal value As String)
            Sys.WebParent.XSession()("ReportsInvoiceID") = value
        End Set
    End Property

    Public Property ReportsAssociateID() As String
        Get
            Return Sys.WebParent.XSession()("ReportsAssociateID")
        End Get
        Set(ByVal value As String)
            Sys.WebParent.XSession()("ReportsAssociateID") = value
        End Set
    End Property

    Public Property ReportsWhereClause() As String
        Get
            Return Sys.WebParent.XSession()("ReportsWhereClause")
        End Get
        Set(ByVal value As String)
            Sys.WebParent.XSession()("ReportsWhereClause") = value
        End Set
    End Property

    Public Property ReportsSortClause() As String
        Get
            Return Sys.WebParent.XSession()("ReportsSortClause")
        End Get
        Set(ByVal value As String)
            Sys.WebParent.XSession()("ReportsSortClause") = value
        End Set
    End Property

    Public Property ReportsSortOrder() As String
        Get
            Return Sys.WebParent.XSession()("ReportsSortOrder")
        End Get
        Set(ByVal value As String)
            Sys.WebParent.XSession()("ReportsSortOrder") = value
        End Set
    End Property

    Public Property ReportsSortField() As String
        Get
            Return Sys.WebParent.XSession()("ReportsSortField")
        End Get
        Set(ByVal value As String)
            Sys.WebParent.XSession()("ReportsSortField") = value
        End Set
    End Property

    ''' <summary>
    ''' LoadReports reads this value to choose its section filter, so it must be set before calling
    ''' LoadReports. A value not listed there yields no section condition.
    ''' </summary>
    Public Property ReportsModule() As String
        Get
            Return Sys.WebParent.XSession()("ReportsModule")
        End Get
        Set(ByVal value As String)
            Sys.WebParent.XSession()("ReportsModule") = value
        End Set
    End Property

    Public Property ReportsFormOnly() As String
        Get
            Return Sys.WebParent.XSession()("ReportsFormOnly")
        End Get
        Set(ByVal value As String)
            Sys.WebParent.XSession()("ReportsFormOnly") = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the names of the 23 session keys used by this screen, in a 1-based Collection.
    ''' ScreenWidth is included although this class defines no property for it. The order differs
    ''' from the order in which the properties are declared.
    ''' </summary>
    Public Function GetProperties() As Collection
        Dim TmpCollection As New Collection

        TmpCollection.Add("txtbSrchRptName")
        TmpCollection.Add("txtbSrchRptNumber")
        TmpCollection.Add("txtbSrchRptDesc")
        TmpCollection.Add("txtbSrchRptModule")
        TmpCollection.Add("txtbSrchRptLayout")
        TmpCollection.Add("txtbSrchRptFilter")
        TmpCollection.Add("txtbSrchRptSort")
        TmpCollection.Add("ReportsModule")
        TmpCollection.Add("ReportsCurrentPage")
        TmpCollection.Add("ReportsPageSize")
        TmpCollection.Add("ReportID")
        TmpCollection.Add("ReportsSysRow")
        TmpCollection.Add("ReportsTableNumber")
        TmpCollection.Add("ReportsWhereClause")
        TmpCollection.Add("ReportsSortClause")
        TmpCollection.Add("ReportsSortOrder")
        TmpCollection.Add("ReportsSortField")
        TmpCollection.Add("ScreenWidth")
        TmpCollection.Add("ReportsProjectCode")
        TmpCollection.Add("ReportsContactID")
        TmpCollection.Add("ReportsInvoiceID")
        TmpCollection.Add("ReportsAssociateID")
        TmpCollection.Add("ReportsFormOnly")

        Return TmpCollection
    End Function

End Class
