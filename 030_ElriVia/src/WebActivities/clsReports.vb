' Keeps the report screen's search fields, paging, sort and record context in the web session,
' each property reading and writing the session key spelled like its own name. LoadReports reads
' ReportsModule to choose which Results_Reports rows to list, then adds the caller's where and
' sort text and copies the rows into a seven-column DataTable. So ReportsModule must be set before
' LoadReports is called. SearchForRecord saves the six search fields to the session and reports
' whether any of them changed. FormatWhereClause builds AND-prefixed filter fragments, and
' GetProperties lists session key names.
Namespace WebActivities

Public Class clsReports
	Inherits WebActivities

#Region " Session Properties "

	''' <summary>
	''' Getters convert the stored session object to the declared type, so a key that was never set
	''' comes back as Nothing for String properties.
	''' </summary>
	Public Property txtbSrchRptModule() As String
		Get
			Return Sys.WebParent.Session("txtbSrchRptModule")
		End Get
		Set(ByVal Value As String)
			Sys.WebParent.Session("txtbSrchRptModule") = Value
		End Set
	End Property

	Public Property txtbSrchRptName() As String
		Get
			Return Sys.WebParent.Session("txtbSrchRptName")
		End Get
		Set(ByVal Value As String)
			Sys.WebParent.Session("txtbSrchRptName") = Value
		End Set
	End Property

	Public Property txtbSrchRptDesc() As String
		Get
			Return Sys.WebParent.Session("txtbSrchRptDesc")
		End Get
		Set(ByVal Value As String)
			Sys.WebParent.Session("txtbSrchRptDesc") = Value
		End Set
	End Property


	Public Property txtbSrchRptLayout() As String
		Get
			Return Sys.WebParent.Session("txtbSrchRptLayout")
		End Get
		Set(ByVal Value As String)
			Sys.WebParent.Session("txtbSrchRptLayout") = Value
		End Set
	End Property

	Public Property txtbSrchRptFilter() As String
		Get
			Return Sys.WebParent.Session("txtbSrchRptFilter")
		End Get
		Set(ByVal Value As String)
			Sys.WebParent.Session("txtbSrchRptFilter") = Value
		End Set
	End Property

	Public Property txtbSrchRptSort() As String
		Get
			Return Sys.WebParent.Session("txtbSrchRptSort")
		End Get
		Set(ByVal Value As String)
			Sys.WebParent.Session("txtbSrchRptSort") = Value
		End Set
	End Property

	''' <summary>
	''' A never-set session value converts to 0 here, so a caller must supply its own default page
	''' size.
	''' </summary>
	Public Property ReportsPageSize() As Integer
		Get
			Return Sys.WebParent.Session("ReportsPageSize")
		End Get
		Set(ByVal Value As Integer)
			Sys.WebParent.Session("ReportsPageSize") = Value
		End Set
	End Property

	Public Property ReportsCurrentPage() As Integer
		Get
			Return Sys.WebParent.Session("ReportsCurrentPage")
		End Get
		Set(ByVal Value As Integer)
			Sys.WebParent.Session("ReportsCurrentPage") = Value
		End Set
	End Property

	Public Property ReportsTableNumber() As String
		Get
			Return Sys.WebParent.Session("ReportsTableNumber")
		End Get
		Set(ByVal Value As String)
			Sys.WebParent.Session("ReportsTableNumber") = Value
		End Set
	End Property

	Public Property ReportsSysRow() As String
		Get
			Return Sys.WebParent.Session("ReportsSysRow")
		End Get
		Set(ByVal Value As String)
			Sys.WebParent.Session("ReportsSysRow") = Value
		End Set
	End Property

	Public Property ReportID() As String
		Get
			Return Sys.WebParent.Session("ReportID")
		End Get
		Set(ByVal Value As String)
			Sys.WebParent.Session("ReportID") = Value
		End Set
	End Property

	Public Property ReportsProjectCode() As String
		Get
			Return Sys.WebParent.Session("ReportsProjectCode")
		End Get
		Set(ByVal Value As String)
			Sys.WebParent.Session("ReportsProjectCode") = Value
		End Set
	End Property


	Public Property ReportsContactID() As String
		Get
			Return Sys.WebParent.Session("ReportsContactID")
		End Get
		Set(ByVal Value As String)
			Sys.WebParent.Session("ReportsContactID") = Value
		End Set
	End Property


	Public Property ReportsInvoiceID() As String
		Get
			Return Sys.WebParent.Session("ReportsInvoiceID")
		End Get
		Set(ByVal Value As String)
			Sys.WebParent.Session("ReportsInvoiceID") = Value
		End Set
	End Property

	Public Property ReportsAssociateID() As String
		Get
			Return Sys.WebParent.Session("ReportsAssociateID")
		End Get
		Set(ByVal Value As String)
			Sys.WebParent.Session("ReportsAssociateID") = Value
		End Set
	End Property

	Public Property ReportsWhereClause() As String
		Get
			Return Sys.WebParent.Session("ReportsWhereClause")
		End Get
		Set(ByVal Value As String)
			Sys.WebParent.Session("ReportsWhereClause") = Value
		End Set
	End Property

	Public Property ReportsSortClause() As String
		Get
			Return Sys.WebParent.Session("ReportsSortClause")
		End Get
		Set(ByVal Value As String)
			Sys.WebParent.Session("ReportsSortClause") = Value
		End Set
	End Property

	Public Property ReportsSortOrder() As String
		Get
			Return Sys.WebParent.Session("ReportsSortOrder")
		End Get
		Set(ByVal Value As String)
			Sys.WebParent.Session("ReportsSortOrder") = Value
		End Set
	End Property

	Public Property ReportsSortField() As String
		Get
			Return Sys.WebParent.Session("ReportsSortField")
		End Get
		Set(ByVal Value As String)
			Sys.WebParent.Session("ReportsSortField") = Value
		End Set
	End Property

	Public Property ReportsModule() As String
		Get
			Return Sys.WebParent.Session("ReportsModule")
		End Get
		Set(ByVal Value As String)
			Sys.WebParent.Session("ReportsModule") = Value
		End Set
	End Property

	Public Property ReportsFormOnly() As String
		Get
			Return Sys.WebParent.Session("ReportsFormOnly")
		End Get
		Set(ByVal Value As String)
			Sys.WebParent.Session("ReportsFormOnly") = Value
		End Set
	End Property

#End Region

#Region " Load Methods "

	''' <summary>
	''' Returns one row per matching report, with columns in the same order as the SELECT list and
	''' the row array below.
	''' </summary>
	Friend Function LoadReports(ByVal WhereClause As String, ByVal SortClause As String) As DataTable

		Dim SQL As String = ""
		Dim rstData As CommonDBLayer.Arrayset
		Dim tblorders As DataTable
		Dim row() As String
		tblorders = New DataTable
		tblorders.Columns.Add("ReportID")
		tblorders.Columns.Add("ReportModule")
		tblorders.Columns.Add("ReportName")
		tblorders.Columns.Add("ReportDescription")
		tblorders.Columns.Add("ReportLayout")
		tblorders.Columns.Add("ReportFilter")
		tblorders.Columns.Add("ReportSort")

		SQL = ""
		rstData = New CommonDBLayer.Arrayset

		SQL = "SELECT ReportID, ReportModule, ReportName, ReportDescription, ReportLayout, ReportFilter, ReportSort FROM Results_Reports WHERE "
		' The chosen case fixes which modules appear; a ReportsModule value that matches no case
		' adds nothing, leaving the text right after WHERE.
		Select Case ReportsModule
			Case "EXPENSES"
				' Prefix match: any module whose name starts with EXPENSES is listed, using the
				' wildcard that SQL_WildCard gives for Sys.DBType. The PRODUCTS, PAYMENTS,
				' ORDERSDETAIL, PROJECTS and ACTIVITIES cases work the same way.
				SQL = SQL & "Results_Reports.ReportModule LIKE 'EXPENSES" & Lib_SOLROTIA_Utilities.SQL_WildCard(Sys.DBType, True) & ""
			Case "PRODUCTS"
				SQL = SQL & "Results_Reports.ReportModule LIKE 'PRODUCTS" & Lib_SOLROTIA_Utilities.SQL_WildCard(Sys.DBType, True) & ""
			Case "PAYMENTS"
				SQL = SQL & "Results_Reports.ReportModule LIKE 'PAYMENTS" & Lib_SOLROTIA_Utilities.SQL_WildCard(Sys.DBType, True) & ""
			Case "ORDERSDETAIL"
				SQL = SQL & "Results_Reports.ReportModule LIKE 'ORDERSDETAIL" & Lib_SOLROTIA_Utilities.SQL_WildCard(Sys.DBType, True) & ""
			Case "ORDERS"
				' ORDERS uses two exact names instead of a prefix, so rows such as ORDERS-INVOICES
				' or ORDERSDETAIL stay out of the plain orders list.
				SQL = SQL & "(Results_Reports.ReportModule = '" & "ORDERS-REPORTS" & "' OR " & "Results_Reports.ReportModule = '" & "ORDERS-SUMMARY" & "')"
			Case "PROJECTS"
				SQL = SQL & "Results_Reports.ReportModule LIKE 'PROJECTS" & Lib_SOLROTIA_Utilities.SQL_WildCard(Sys.DBType, True) & ""
			Case "ORDERS-INVOICES"
				SQL = SQL & "Results_Reports.ReportModule = '" & "ORDERS-INVOICES" & "'"
			Case "ACTIVITIES"
				SQL = SQL & "Results_Reports.ReportModule LIKE 'ACTIVITIES" & Lib_SOLROTIA_Utilities.SQL_WildCard(Sys.DBType, True) & ""
			Case "CONTACTS-DUPLICATES"
				SQL = SQL & "Results_Reports.ReportModule = '" & "CONTACTS-DUPLICATES" & "'"
			Case "CONTACTS-LABELS"
				SQL = SQL & "Results_Reports.ReportModule = '" & "CONTACTS-LABELS" & "'"
			Case "CONTACTS"
				' The CONTACTS-FINANCIAL reports are added only when the user passes the
				' "&Orders/Invoicing" security check; otherwise only the reports and summary
				' modules are listed.
				If Sys.objSecurity.ValidUser("&Orders/Invoicing", False) Then
					SQL = SQL & "(Results_Reports.ReportModule = '" & "CONTACTS-REPORTS" & "' OR " & "Results_Reports.ReportModule = '" & "CONTACTS-SUMMARY" & "'" & " OR " & "Results_Reports.ReportModule = '" & "CONTACTS-FINANCIAL" & "')"
				Else
					SQL = SQL & "(Results_Reports.ReportModule = '" & "CONTACTS-REPORTS" & "' OR " & "Results_Reports.ReportModule = '" & "CONTACTS-SUMMARY" & "')"
				End If
		End Select

		' WhereClause goes directly after the module condition, so it must start with a connector
		' such as " AND " or be empty. When no module case matched, it follows WHERE and must be a
		' complete condition on its own. SortClause must not be empty, because ORDER BY is always
		' written.
		SQL = SQL & WhereClause & " ORDER BY " & SortClause

		' If the query fails to open or returns nothing, the table is still returned with its
		' seven columns and no rows.
		If Sys.objCommonDB.OpenArraySet(SQL, rstData) Then
			If Not rstData.IsEmptySet() Then
				Do While Not rstData.EOF
					' Field values are read in the same order as the columns were added, so a
					' change to one list must be made to the other.
					row = New String() {rstData.DefField("ReportID").Value, rstData.DefField("ReportModule").Value, rstData.DefField("ReportName").Value, rstData.DefField("ReportDescription").Value, rstData.DefField("ReportLayout").Value, rstData.DefField("ReportFilter").Value, rstData.DefField("Reportsort").Value}
					tblorders.Rows.Add(row)
					rstData.MoveNext()
				Loop
			End If
		End If

		LoadReports = tblorders
		' The arrayset is closed only after the result has been assigned, on both the success and
		' the empty path.
		rstData.CloseArraySet()
		tblorders.Dispose()

	End Function

#End Region

#Region " Utility Methods "

	''' <summary>
	''' Returns the ReportName of the given report, or an empty string when no row has that ID.
	''' </summary>
	Friend Function GetReportFormat(ByVal ReportID As Integer) As String

		Dim ReportFormat As String = ""
		Dim SQL As String = ""
		Dim rstData As New CommonDBLayer.Arrayset

		' ReportID is an Integer, so it is joined into the SQL as a bare number with no quotes.
		SQL = "SELECT ReportName FROM Results_Reports WHERE ReportID = " & ReportID
		If Sys.objCommonDB.OpenArraySet(SQL, rstData) Then
			If Not rstData.IsEmptySet() Then
				ReportFormat = rstData.DefField("ReportName").Value
			End If
		End If

		rstData.CloseArraySet()
		Return ReportFormat


	End Function

	''' <summary>
	''' Maps some table numbers to others, for example 61 becomes 34 and 81 becomes 76. Any number
	''' not listed comes back unchanged, for example 50 stays 50. An unlisted value beyond Integer
	''' range overflows when the Long is returned as an Integer.
	''' </summary>
	Friend Function ConvertTableNumber(ByVal v_lngTableNumber As Long) As Integer

		Dim lngTableNo As Long = v_lngTableNumber
		Select Case v_lngTableNumber
			Case 57 'Translate Invoice field
				lngTableNo = 30
			Case 59 'Translate Lead field
				lngTableNo = 42
			Case 60 'Translate Campaigns field
				lngTableNo = 44
			Case 61 'Translate Contacts field
				lngTableNo = 34
			Case 62 'Translate Orders field
				lngTableNo = 43
			Case 64 'Translate Activities field
				lngTableNo = 27
			Case 65 'Projects
				lngTableNo = 31
			Case 66 'Products
				lngTableNo = 32
			Case 81
				lngTableNo = 76
		End Select

		Return lngTableNo

	End Function

	''' <summary>
	''' Compares each argument with the stored session value and overwrites any that differ. It
	''' returns True when at least one differed, for example when only the name changed the count is
	''' 1. All six values are stored before returning, so calling again with the same arguments
	''' returns False.
	''' </summary>
	Friend Function SearchForRecord(ByVal ReportName As String, ByVal ReportModule As String, ByVal ReportDesc As String, _
					  ByVal ReportLayout As String, ByVal ReportFilter As String, ByVal ReportSort As String) As Boolean
		Dim blnMatch As Integer = 0

		' VB string comparison treats Nothing as an empty string, so a never-set session field
		' matches an empty argument and is not counted as a change.
		If txtbSrchRptName <> ReportName Then
			txtbSrchRptName = ReportName
			blnMatch += 1
		End If
		If txtbSrchRptModule <> ReportModule Then
			txtbSrchRptModule = ReportModule
			blnMatch += 1
		End If
		If txtbSrchRptDesc <> ReportDesc Then
			txtbSrchRptDesc = ReportDesc
			blnMatch += 1
		End If
		If txtbSrchRptLayout <> ReportLayout Then
			txtbSrchRptLayout = ReportLayout
			blnMatch += 1
		End If
		If txtbSrchRptFilter <> ReportFilter Then
			txtbSrchRptFilter = ReportFilter
			blnMatch += 1
		End If
		If txtbSrchRptSort <> ReportSort Then
			txtbSrchRptSort = ReportSort
			blnMatch += 1
		End If

		If blnMatch > 0 Then
			Return True
		Else
			Return False
		End If

	End Function

	''' <summary>
	''' Blank, whitespace-only or Nothing input shows the placeholder text; any other condition is
	''' returned as given, untrimmed.
	''' </summary>
	Friend Function ShowFilterCondition(ByVal V_strCondition As String) As String

		ShowFilterCondition = IIf(Len(Trim(V_strCondition)) = 0, "{{Include All Records}}", V_strCondition)

	End Function

	''' <summary>
	''' Every fragment starts with " AND ", so the result is either empty or ready to append after
	''' an existing condition. Example with Template 1, DBType 1, WebOnly False and no override: "
	''' AND SWReports.Template = 1  AND (Private = 0 OR Owner = 'id') ".
	''' </summary>
	Friend Function FormatWhereClause(ByVal Template As Integer, ByVal WebOnly As Boolean) As String

		Dim WhereClause As String = ""
		' 0 and any unlisted value add no template filter; 1 keeps only templates and 2 keeps only
		' non-templates. DBType 0 gets True/False literals, and other types get 1/0.
		Select Case Template
			Case 0
			Case 1
				WhereClause &= " AND SWReports.Template = " & IIf(Sys.DBType = 0, "True", "1") & " "
			Case 2
				WhereClause &= " AND SWReports.Template = " & IIf(Sys.DBType = 0, "False", "0") & " "
		End Select

		If WebOnly = True Then
			' DBType 2 casts Document to varchar before taking LEN; other types apply LEN
			' directly. Either way, only rows with a non-empty Document are kept.
			WhereClause &= " AND " & IIf(Sys.DBType = 2, "LEN(Cast(Document as varchar)) > 0 ", "LEN(Document) > 0") & " "
		End If
		' Unless the private flag is overridden, only rows that are not private or are owned by
		' the current user are kept. Single quotes in the user ID are doubled so it stays inside
		' the SQL literal.
		If Sys.objSecurity.OverridePrivateFlag = False Then
			WhereClause &= " AND (Private = " & IIf(Sys.DBType = 0, "False", "0") & " OR Owner = '" & Replace(Sys.objSecurity.UserID, "'", "''") & "') "
		End If

		FormatWhereClause = WhereClause

	End Function

#End Region

#Region " GetProperties Method "

	''' <summary>
	''' Returns session key names in a fixed order, added without collection keys, so they are read
	''' by position or enumeration. ScreenWidth is listed although this class has no property for
	''' it.
	''' </summary>
	Public Function GetProperties() As Collection

		Dim NewCol As New Collection

		NewCol.Add("txtbSrchRptName", Nothing, Nothing, Nothing)
		NewCol.Add("txtbSrchRptDesc", Nothing, Nothing, Nothing)
		NewCol.Add("txtbSrchRptModule", Nothing, Nothing, Nothing)
		NewCol.Add("txtbSrchRptLayout", Nothing, Nothing, Nothing)
		NewCol.Add("txtbSrchRptFilter", Nothing, Nothing, Nothing)
		NewCol.Add("txtbSrchRptSort", Nothing, Nothing, Nothing)
		NewCol.Add("ReportsModule", Nothing, Nothing, Nothing)
		NewCol.Add("ReportsCurrentPage", Nothing, Nothing, Nothing)
		NewCol.Add("ReportsPageSize", Nothing, Nothing, Nothing)
		NewCol.Add("ReportID", Nothing, Nothing, Nothing)
		NewCol.Add("ReportsSysRow", Nothing, Nothing, Nothing)
		NewCol.Add("ReportsTableNumber", Nothing, Nothing, Nothing)
		NewCol.Add("ReportsWhereClause", Nothing, Nothing, Nothing)
		NewCol.Add("ReportsSortClause", Nothing, Nothing, Nothing)
		NewCol.Add("ReportsSortOrder", Nothing, Nothing, Nothing)
		NewCol.Add("ReportsSortField", Nothing, Nothing, Nothing)
		NewCol.Add("ScreenWidth", Nothing, Nothing, Nothing)
		NewCol.Add("ReportsProjectCode", Nothing, Nothing, Nothing)
		NewCol.Add("ReportsContactID", Nothing, Nothing, Nothing)
		NewCol.Add("ReportsInvoiceID", Nothing, Nothing, Nothing)
		NewCol.Add("ReportsAssociateID", Nothing, Nothing, Nothing)
		NewCol.Add("ReportsFormOnly", Nothing, Nothing, Nothing)


		Return NewCol

	End Function

#End Region

End Class

End Namespace
