' Builds the data behind a home page of saved searches: the lists used to pick a data center, a
' named search and a user, and the grid of each user's home page entries with their record counts
' and calculated values. LoadDataCenterGrid drives the heavy path: for each Results_HomePages row
' it gets the search's From and Where text, applies record restrictions, then calls GetRecordCount
' and GetCalcValue. Those two wrap that text as a subquery over the data center's main table. The
' add, update, delete and fetch methods maintain Results_HomePages rows, and SetSequenceDefault
' proposes the next display order for an assignee.
Imports CommonSystem.clsDBConnectionNew
Namespace WebActivities
Partial Public Class clsHomePage
    Inherits WebActivities

#Region " Public "

    ''' <summary>
    ''' Returns a DataCenterID/DCName table whose first row is BlankRow, followed by one row per
    ''' data center in DCSortOrder. DCScreenNumber and DCFields are selected but not copied into the
    ''' result.
    ''' </summary>
    Friend Function LoadDataCenters(ByVal Sys As CommonSystem.clsSystem) As DataTable
        'Retrieve a list of the datacenters 
        Dim sSQL As String = ""
        Dim objArray As New CommonDBLayer.Arrayset
        Dim x As Integer = 0
        Dim dtResults As New DataTable
        dtResults.Columns.Add("DataCenterID")
        dtResults.Columns.Add("DCName")
        dtResults.Rows.Add(BlankRow)
        sSQL = "Select DATACENTERID, DCName, DCScreenNumber, DCFields  "
        sSQL = sSQL & "from Lookup_DataCenters Order By DCSortOrder"
        If Sys.objCommonDB.OpenArraySet(sSQL, objArray) = True Then
            'Loop through the table and add a new row foreach
            Do While objArray.EOF = False
                'Need to add new row into the cboDataCenter combo box
                If CC(objArray.DefField("DCName").Value(0)).Length > 0 Then
                    ' Data centers with an empty DCName are skipped, so they never appear in the
                    ' list and are not counted in x.
                    Dim aRow(0 To 1) As String
                    aRow(0) = CC(objArray.DefField("DataCenterID").Value(0))
                    aRow(1) = CC(objArray.DefField("DCName").Value(0))
                    dtResults.Rows.Add(aRow)
                    x = x + 1
                End If
                objArray.MoveNext()
            Loop
        End If
        ' When the query fails to open or every row had an empty name, a single "-1" row with a
        ' message is appended after the blank row, so the caller always gets at least two rows.
        If x = 0 Then
            'Added in to avoid error but should never happen.
            Dim aRow(0 To 1) As String
            aRow(0) = "-1"
            aRow(1) = "No data centers have been configured ."
            dtResults.Rows.Add(aRow)
        End If


        LoadDataCenters = dtResults

        objArray.CloseArraySet()
        dtResults.Dispose()
    End Function

    ''' <summary>
    ''' Returns a ScreenNumber/FieldList table holding at most one row, taken from the first data
    ''' center row matching DataCenterID. When nothing matches or the query fails, the table is
    ''' returned with its columns and no rows.
    ''' </summary>
    Friend Function GetScreenInformation(ByVal Sys As CommonSystem.clsSystem, ByVal DataCenterID As String) As DataTable
        '   Returns the DCSCreenNumber and the DCFields from the first record that matches the 
        '   datacenterid
        Dim sSQL As String = ""
        Dim objArray As New CommonDBLayer.Arrayset
        GetScreenInformation = Nothing
        Dim dtResults As New DataTable
        dtResults.Columns.Add("ScreenNumber")
        dtResults.Columns.Add("FieldList")
        'Get the screen number for the selected datacenter from table dataCenter 
        sSQL = "Select DCScreenNumber, DCFields "
        sSQL = sSQL & "From Lookup_DataCenters "
        sSQL = sSQL & "Where DataCenterID = " & DataCenterID & " Order By DCSortOrder"
        ' The SQL text is built before this test, but AndAlso means it is only run when
        ' DataCenterID is numeric; a value such as "abc" never reaches OpenArraySet.
        If IsNumeric(DataCenterID) AndAlso Sys.objCommonDB.OpenArraySet(sSQL, objArray) = True Then
            'Just get the first screenNumber
            If objArray.EOF = False Then
                Dim aRow(0 To 1) As String
                aRow(0) = CC(objArray.DefField("DCScreenNumber").Value(0))
                aRow(1) = CC(objArray.DefField("DCFields").Value(0))
                dtResults.Rows.Add(aRow)
            End If
        End If

        GetScreenInformation = dtResults

        objArray.CloseArraySet()
        dtResults.Dispose()
    End Function

    ''' <summary>
    ''' Returns RowID/QueryID pairs for the named searches of one screen: QueryType 'S' only,
    ''' excluding rows with a nonzero QBTemp. The first row is BlankRow.
    ''' </summary>
    Friend Function LoadNamedSearches(ByVal Sys As CommonSystem.clsSystem, ByVal ScreenNumber As Integer) As DataTable
        'Load the qbproperties table for all the namedsearches that are available for a screen.
        LoadNamedSearches = Nothing
        Dim objArray As New CommonDBLayer.Arrayset, x As Integer = 0
        Dim Sql As String = ""
        Dim dtResults As New DataTable
        dtResults.Columns.Add("RowID")
        dtResults.Columns.Add("QueryID")
        dtResults.Rows.Add(BlankRow)
        ' A ScreenNumber of zero or less skips the query entirely, so the result becomes the blank
        ' row plus the "-1" message row below.
        If ScreenNumber > 0 Then
            Sql = "SELECT DISTINCT RowID, QueryID FROM QBProperties WHERE ScreenNum = " & ScreenNumber & _
                " AND QueryType = 'S' AND (QBTemp = 0 OR QBTemp Is Null) ORDER BY QueryID"
            If Sys.objCommonDB.OpenArraySet(Sql, objArray) = True Then
                Do Until objArray.EOF
                    Dim aRow(0 To 1) As String
                    aRow(0) = CC(objArray.DefField("RowID").Value(0))
                    aRow(1) = CC(objArray.DefField("QueryID").Value(0))
                    dtResults.Rows.Add(aRow)
                    x = x + 1
                    objArray.MoveNext()
                Loop
            End If
        End If
        ' x counts only rows read from QBProperties, so both a failed query and an empty result
        ' produce the "-1" message row.
        If x = 0 Then
            'Added in to avoid error but should never happen.
            Dim aRow(0 To 1) As String
            aRow(0) = "-1"
            aRow(1) = "No named searches have been configured for this datacenter."
            dtResults.Rows.Add(aRow)
        End If


        LoadNamedSearches = dtResults

        objArray.CloseArraySet()
        dtResults.Dispose()
    End Function

    ''' <summary>
    ''' Builds the grid rows for a user's home page, one per Results_HomePages entry assigned to
    ''' that user or to everyone, in HPSequence order. Each row holds the data center name, search
    ''' description, optional record count, calculation label and optional calculated value.
    ''' </summary>
    Friend Function LoadDataCenterGrid(ByVal Sys As CommonSystem.clsSystem, ByVal UserID As String) As DataSet
        'Load data into the named search datagrid 
        Dim objArray As New CommonDBLayer.Arrayset
        Dim sSQL As String = ""
        Dim RecordCount As Long = 0
        Dim CalcValue As Decimal = 0
        Dim strCalcValue As String = ""
        Dim strNamedSearchDesc As String = ""
        Dim strShowCount As String = ""
        Dim strDataCenterDesc As String = ""

        Dim dsResults As New DataSet
        dsResults.Tables.Add()
        dsResults.Tables(0).Columns.Add("HomePageID")
        dsResults.Tables(0).Columns.Add("DCName")
        dsResults.Tables(0).Columns.Add("HPSearchDesc")
        dsResults.Tables(0).Columns.Add("RecordCount")
        dsResults.Tables(0).Columns.Add("HPCalcDesc")
        dsResults.Tables(0).Columns.Add("CalcValue")
        dsResults.Tables(0).Columns.Add("HPAssignedTo")

        'Build the query to select the details for the named searches that 
        'belong to the user
        sSQL = "Select HomePageID, HPNamedSearchID, DCName, HPSearchDescr, HPShowCount, HPCalcType, HPCalcField, HPCalcDescr, "
        sSQL = sSQL & "HPLimitToAssigned, DCScreenNumber, DCFields, DCSortOrder, QueryID, DCMainTable, DCUniqueField, HPAssignedTo  "
        sSQL = sSQL & "From (Results_Homepages Inner Join Lookup_DataCenters On "
        sSQL = sSQL & "Results_Homepages.HPDataCenterid = Lookup_DataCenters.DataCenterid) Left Outer Join "
        sSQL = sSQL & "QBProperties ON Results_Homepages.HPNamedSearchID = QBProperties.RowID"
        ' Entries stored with HPAssignedTo '<All Users>' are shown to every user in addition to
        ' the user's own entries.
        sSQL = sSQL & " WHERE HPAssignedTo = '" & sqlEncode(CC(UserID)) & "' OR HPAssignedTo = " & " " & "'<All Users>' ORDER BY HPSequence"

        If Sys.objCommonDB.OpenArraySet(sSQL, objArray) = True Then
            Do While objArray.EOF = False
                ' The left outer join leaves QueryID empty when the named search row no longer
                ' exists; such entries show "--" for the value, no count, and a message naming the
                ' stored description instead of running any query.
                If CC(objArray.DefField("QueryID").Value(0)).Length = 0 Then
                    strCalcValue = "--"
                    strShowCount = ""
                    strNamedSearchDesc = "Named Search does not exist for '" & objArray.DefField("HPSearchDescr").Value(0) & "'."
                Else
                    Dim strQBWhere As String = ""
                    Dim strQBFrom As String = ""
                    ' The From/Where text is only worked out when a count is wanted or both
                    ' HPCalcType and HPCalcField are non-blank; otherwise both strings stay empty
                    ' for this row, and neither GetRecordCount nor GetCalcValue is called.
                    If CC(objArray.DefField("HPShowCount").Value(0)) = "Y" Or _
                        (CC(objArray.DefField("HPCalcType").Value(0)).Trim.Length > 0 And CC(objArray.DefField("HPCalcField").Value(0)).Trim.Length > 0) Then
                        'CommonQueryO will have been called (and the QBTables table will exist) so
                        'Call commonqueries to work out the QBWhere and the QBFrom fields
                        AdvancedFindAuto(Sys, objArray.DefField("HPNamedSearchID").Value(0), objArray.DefField("DCScreenNumber").Value(0), _
                         False, False, strQBWhere, strQBFrom)
                        'Set the record restrictions for the search 
                        strQBWhere = SecurityHTML.GetRecordRestrictions(Sys, ConvertToWeb(CC(objArray.DefField("DCSCreenNumber").Value(0))), _
                         "", strQBWhere, "")
                    End If
                    ' Only the exact value "Y" turns the count on; any other HPShowCount value
                    ' leaves the count column blank.
                    If CC(objArray.DefField("HPShowCount").Value(0)) = "Y" Then
                        'Retrieve the record count for the search
                        RecordCount = GetRecordCount(Sys, strQBWhere, strQBFrom, CC(objArray.DefField("DCMainTable").Value(0)), _
                         CC(objArray.DefField("DCUniqueField").Value(0)))
                        'Format the value
                        RecordCount = FormatNumber(RecordCount, 0)
                        strShowCount = RecordCount
                    Else
                        strShowCount = ""
                    End If

                    ' A calculation needs both a type and a field after trimming. For example,
                    ' type "Sum" with a blank field shows no value, while "Sum" with "Amount" runs
                    ' GetCalcValue.
                    If CC(objArray.DefField("HPCalcType").Value(0)).Trim.Length > 0 And CC(objArray.DefField("HPCalcField").Value(0)).Trim.Length > 0 Then
                        CalcValue = GetCalcValue(Sys, strQBWhere, strQBFrom, CC(objArray.DefField("HPCalcType").Value(0)), _
                         CC(objArray.DefField("HPCalcField").Value(0)), CC(objArray.DefField("DCMainTable").Value(0)), _
                         CC(objArray.DefField("DCUniqueField").Value(0)))
                        CalcValue = FormatNumber(CalcValue, 2)
                        strCalcValue = CalcValue
                    Else
                        strCalcValue = ""
                    End If
                    strNamedSearchDesc = CC(objArray.DefField("HPSearchDescr").Value(0))
                End If

                ' The six values fill the first six grid columns in order: HomePageID, DCName,
                ' description, count, HPCalcDescr and the calculated value.
                Dim aRow(0 To 5) As String
                aRow(0) = CC(objArray.DefField("HomePageID").Value(0))
                aRow(1) = CC(objArray.DefField("DCName").Value(0))
                aRow(2) = strNamedSearchDesc
                aRow(3) = strShowCount
                aRow(4) = CC(objArray.DefField("HPCalcDescr").Value(0))
                aRow(5) = strCalcValue

                dsResults.Tables(0).Rows.Add(aRow)

                objArray.MoveNext()
            Loop
        End If

        LoadDataCenterGrid = dsResults
        dsResults.Dispose()
        objArray.CloseArraySet()
    End Function

    ''' <summary>
    ''' Counts main table rows whose unique field appears in the search's result. For example,
    ''' Orders/OrderID gives "Select Count(*) as Reccount From Orders Where OrderID IN (Select
    ''' Distinct Orders.OrderID FROM &lt;QBFrom&gt; WHERE &lt;QBWhere&gt;)". The Distinct subquery
    ''' keeps joins in QBFrom from counting a record twice.
    ''' </summary>
    Private Function GetRecordCount(ByVal sys As CommonSystem.clsSystem, ByVal QBWhere As String, ByVal QBFrom As String, ByVal DCMainTable As String, ByVal DCUniqueField As String) As Long
        'Function to return the value fo the record count calculation
        Dim RecordCount As Long = 0
        Dim sSQL As String = ""
        Dim objArray As New CommonDBLayer.Arrayset
        sSQL = "Select Count(*) as Reccount From " & DCMainTable & " Where " & DCUniqueField & " IN "
        sSQL = sSQL & "(Select Distinct " & DCMainTable & "." & DCUniqueField
        sSQL = sSQL & " FROM " & QBFrom
        sSQL = sSQL & " WHERE " & QBWhere & ")"

        If sys.objCommonDB.OpenArraySet(sSQL, objArray) = True Then
            ' The count stays 0 when the query fails to open.
            RecordCount = objArray.DefField("Reccount").Value(0)
        End If
        objArray.CloseArraySet()
        Return RecordCount
    End Function

    ''' <summary>
    ''' Runs an aggregate such as Sum or Avg over one column of the main table rows returned by the
    ''' search, using the same IN subquery shape as GetRecordCount. It returns 0 when the inputs are
    ''' rejected or the query fails to open.
    ''' </summary>
    Private Function GetCalcValue(ByVal Sys As CommonSystem.clsSystem, ByVal QBWhere As String, ByVal QBFrom As String, ByVal CalcType As String, _
        ByVal CalcField As String, ByVal DCMainTable As String, ByVal DCUniqueField As String) As Decimal
        'Function to return the value fo the calculation
        Dim CalcValue As Decimal = 0
        Dim sSQL As String = ""
        Dim objArray As New CommonDBLayer.Arrayset
        ' CalcType must be letters only and CalcField a plain or dotted column name. For example,
        ' "Sum" with "Orders.Amount" passes, while "Sum" with "Amount*2" or "Sum(" with "Amount"
        ' returns 0 without touching the database.
        If Not System.Text.RegularExpressions.Regex.IsMatch(CC(CalcType).Trim, "^[A-Za-z]+$") OrElse Not IsColumnReference(CC(CalcField).Trim) Then
            Return CalcValue
        End If
        Dim CalcWord As String = MakeCalcString(CalcType.Trim, CalcField.Trim)

        ' With CalcWord "AVG(Total)", the statement starts "Select AVG(Total) as CalcValue From
        ' Orders Where OrderID In (...)".
        sSQL = "Select " & CalcWord & " as CalcValue From " & DCMainTable & " Where " & DCUniqueField & " In "
        sSQL = sSQL & "(Select Distinct " & DCMainTable & "." & DCUniqueField
        sSQL = sSQL & " From " & QBFrom
        sSQL = sSQL & " Where " & QBWhere & ")"

        If Sys.objCommonDB.OpenArraySet(sSQL, objArray) = True Then
            CalcValue = NC(objArray.DefField("CalcValue").Value(0))
        End If
        objArray.CloseArraySet()
        Return CalcValue
    End Function

    ''' <summary>
    ''' True when the whole string is one or more dot-separated parts, each either a bracketed name
    ''' such as [Order Total] or an identifier starting with a letter or underscore.
    ''' "dbo.Orders.Total" matches; "Total+1", "1Total" and an empty string do not.
    ''' </summary>
    Private Function IsColumnReference(ByVal v_strField As String) As Boolean
        Const Part As String = "(\[[^\]]+\]|[A-Za-z_][A-Za-z0-9_@#$]*)"
        Return System.Text.RegularExpressions.Regex.IsMatch(v_strField, "^" & Part & "(\." & Part & ")*$")
    End Function

    ''' <summary>
    ''' Wraps the field in the calculation type as a function call; "average" in any case and with
    ''' surrounding spaces becomes AVG. Any other type is used exactly as given, so "Sum" and
    ''' "Amount" give "Sum(Amount)".
    ''' </summary>
    Public Function MakeCalcString(ByVal v_strCalcType As String, ByVal v_strCalcField As String) As String
        Dim s As String = ""
        Dim tstCalc As String = v_strCalcType
        If tstCalc.Trim.ToUpper = "AVERAGE" Then tstCalc = "AVG"
        s = tstCalc & "(" & v_strCalcField & ")"
        Return s
    End Function

    ''' <summary>
    ''' Uses the Sys in scope rather than a parameter, and returns False without running anything
    ''' when RowID is not numeric. Otherwise it returns the result of ExecuteSQL.
    ''' </summary>
    Friend Function DeleteRecord(ByVal RowID As String) As Boolean
        'Delete the selected record from the results_homepages table.
        If Not IsNumeric(RowID) Then Return False
        Dim sSQL As String = "DELETE FROM Results_HomePages WHERE HomePageID = " & RowID

        DeleteRecord = Sys.objCommonDB.ExecuteSQL(sSQL)
    End Function

    ''' <summary>
    ''' Rewrites every editable column of one home page entry and stamps UpdatedBy and UpdatedOn. It
    ''' returns 1 when ExecuteSQL reports success and 0 otherwise.
    ''' </summary>
    Friend Function UpdateHomePageRecord(ByVal Sys As CommonSystem.clsSystem, ByVal DataCenterID As String, ByVal NamedSearchID As String, _
     ByVal SearchDesc As String, ByVal Sequence As String, ByVal AssignedTo As String, ByVal ShowCount As String, _
     ByVal CalcDesc As String, ByVal CalcType As String, ByVal CalcField As String, ByVal HomePageID As String) As Integer
        'Update the selected record.
        UpdateHomePageRecord = 0
        Dim sSQL As String = ""

        ' All four ID-like inputs must be numeric because they are written unquoted into the
        ' statement; if any one fails, the function ends with its result still 0.
        If Not (IsNumeric(CC(DataCenterID)) And IsNumeric(CC(NamedSearchID)) And IsNumeric(CC(Sequence)) And IsNumeric(CC(HomePageID))) Then Exit Function

        ' "{All Users}" is the label RetrieveUserNames puts in its first row; it is stored as
        ' "<All Users>", the value LoadDataCenterGrid and SetSequenceDefault match on.
        If AssignedTo = "{All Users}" Then AssignedTo = "<All Users>"

        sSQL = "UPDATE Results_HomePages SET "
        sSQL = sSQL & "HPDataCenterID = " & sqlEncode(CC(DataCenterID)) & ", "
        sSQL = sSQL & "HPNamedSearchID = " & sqlEncode(CC(NamedSearchID)) & ", "
        sSQL = sSQL & "HPSearchDescr = '" & sqlEncode(CC(SearchDesc)) & "', "
        sSQL = sSQL & "HPSequence = " & sqlEncode(CC(Sequence)) & ", "
        sSQL = sSQL & "HPAssignedTo = '" & sqlEncode(CC(AssignedTo)) & "', "
        sSQL = sSQL & "HPShowCount = '" & sqlEncode(CC(ShowCount)) & "', "
        sSQL = sSQL & "HPCalcDescr = '" & sqlEncode(CC(CalcDesc)) & "', "
        sSQL = sSQL & "HPCalcType = '" & sqlEncode(CC(CalcType)) & "', "
        sSQL = sSQL & "HPCalcField = '" & sqlEncode(CC(CalcField)) & "', "

        sSQL = sSQL & "UpdatedBy = '" & sqlEncode(CC(Sys.objSecurity.ProperUserID)) & "', "
        sSQL = sSQL & "UpdatedOn = " & SQLDate(Sys.DBType, Now, Nothing) & " "
        sSQL = sSQL & "WHERE HomePageID = " & sqlEncode(CC(HomePageID))

        If Sys.objCommonDB.ExecuteSQL(sSQL) Then UpdateHomePageRecord = 1

    End Function

    ''' <summary>
    ''' Returns a UserID/FullName table for the assignee list: an "{All Users}" row with a
    ''' single-space UserID first, then users flagged IncludeInLookupList = 'Y', ordered by UserID.
    ''' </summary>
    Friend Function RetrieveUserNames(ByVal Sys As CommonSystem.clsSystem) As DataTable
        'Retrieve the user names from sec users table 
        RetrieveUserNames = Nothing

        Dim dtResults As New DataTable
        Dim objRow(), ThisUsr As String
        ThisUsr = ""
        dtResults.Columns.Add("UserID")
        dtResults.Columns.Add("FullName")
        ' The all-users row is added before the query, so it is present even when the query fails
        ' to open.
        Dim aRow(0 To 1) As String
        aRow(0) = " "
        aRow(1) = "{All Users}"
        objRow = aRow
        dtResults.Rows.Add(objRow)

        Dim objArray As New CommonDBLayer.Arrayset, Sql As String = ""
        Sql = "SELECT UserID, Field2 As FirstName, Field3 As LastName FROM SecUsers"
        Sql = Sql & " WHERE IncludeInLookupList = 'Y' ORDER BY UserID"

        If Sys.objCommonDB.OpenArraySet(Sql, objArray) = True Then
            Do Until objArray.EOF
                ' FirstName and LastName come from the Field2 and Field3 columns and each passes
                ' through xx_uncrypt before being joined with a space.
                ThisUsr = xx_uncrypt(CC(objArray.DefField("FirstName").Value(0))) & " " & xx_uncrypt(CC(objArray.DefField("LastName").Value(0)))
                Dim aRow2(0 To 1) As String
                aRow2(0) = objArray.DefField("UserID").Value(0)
                aRow2(1) = ThisUsr
                objRow = aRow2
                dtResults.Rows.Add(objRow)
                objArray.MoveNext()
            Loop
        End If

        RetrieveUserNames = dtResults

        objArray.CloseArraySet()
        dtResults.Dispose()
    End Function

    ''' <summary>
    ''' Inserts a new home page entry and returns its new HomePageID on success, or 0 when the input
    ''' is rejected or the insert fails. AddedBy/AddedOn and UpdatedBy/UpdatedOn get the same user
    ''' and time.
    ''' </summary>
    Friend Function AddHomePageRecord(ByVal Sys As CommonSystem.clsSystem, ByVal DataCenterID As String, ByVal NamedSearchID As String, _
     ByVal SearchDesc As String, ByVal Sequence As String, ByVal AssignedTo As String, ByVal ShowCount As String, _
     ByVal CalcDesc As String, ByVal CalcType As String, ByVal CalcField As String) As Integer
        'Add a new record.
        AddHomePageRecord = 0

        Dim sSQL As String = "", Rowid As Long

        If AssignedTo = "{All Users}" Then AssignedTo = "<All Users>"
        ' Validation happens before NewSeqID, so a non-numeric data center, search or sequence
        ' returns 0 without requesting an ID.
        If Not (IsNumeric(CC(DataCenterID)) And IsNumeric(CC(NamedSearchID)) And IsNumeric(CC(Sequence))) Then Exit Function
        Rowid = NewSeqID(Sys.objCommonDB, "Results_HomePages", "HomePageID", "SeqNumbers", "Results_HomePages", False)
        sSQL = "INSERT INTO Results_HomePages ("
        sSQL = sSQL & "HomePageID, HPDataCenterID, HPNamedSearchID, HPSearchDescr, HPSequence, HPAssignedTo, HPShowCount, "
        sSQL = sSQL & "HPCalcDescr, HPCalcType, HPCalcField, UpdatedBy, UpdatedOn, AddedBy, AddedOn"
        sSQL = sSQL & ") VALUES ("
        sSQL = sSQL & Rowid & ", "
        sSQL = sSQL & sqlEncode(CC(DataCenterID)) & ", "
        sSQL = sSQL & sqlEncode(CC(NamedSearchID)) & ", "
        sSQL = sSQL & "'" & sqlEncode(CC(SearchDesc)) & "', "
        sSQL = sSQL & sqlEncode(CC(Sequence)) & ", "
        sSQL = sSQL & "'" & sqlEncode(CC(AssignedTo)) & "', "
        sSQL = sSQL & "'" & sqlEncode(CC(ShowCount)) & "', "
        sSQL = sSQL & "'" & sqlEncode(CC(CalcDesc)) & "', "
        sSQL = sSQL & "'" & sqlEncode(CC(CalcType)) & "', "
        sSQL = sSQL & "'" & sqlEncode(CC(CalcField)) & "', "
        sSQL = sSQL & "'" & sqlEncode(CC(Sys.objSecurity.ProperUserID)) & "', "
        sSQL = sSQL & SQLDate(Sys.DBType, Now, Nothing) & ", "
        sSQL = sSQL & "'" & sqlEncode(CC(Sys.objSecurity.ProperUserID)) & "', "
        sSQL = sSQL & SQLDate(Sys.DBType, Now, Nothing) & ") "

        ' The returned value is the ID that was inserted, which callers can use to reload the
        ' entry with GetHomePageRecord.
        If Sys.objCommonDB.ExecuteSQL(sSQL) Then AddHomePageRecord = Rowid

    End Function

    ''' <summary>
    ''' Returns the stored settings of one home page entry plus its data center's screen number,
    ''' fields, report module and name, as a 13-column table. The inner join means an entry whose
    ''' data center row is missing yields no rows.
    ''' </summary>
    Friend Function GetHomePageRecord(ByVal Sys As CommonSystem.clsSystem, ByVal HomePageID As String) As DataTable
        'Load the Detals from the selected record into the controls
        GetHomePageRecord = Nothing
        Dim sSQL As String = ""
        Dim objArray As New CommonDBLayer.Arrayset
        Dim dtResults As New DataTable
        dtResults.Columns.Add("HPDataCenterID")
        dtResults.Columns.Add("HPNamedSearchID")
        dtResults.Columns.Add("HPSearchDescr")
        dtResults.Columns.Add("HPSequence")
        dtResults.Columns.Add("HPAssignedTo")
        dtResults.Columns.Add("HPShowCount")
        dtResults.Columns.Add("HPCalcDescr")
        dtResults.Columns.Add("HPCalcType")
        dtResults.Columns.Add("HPCalcField")
        dtResults.Columns.Add("DCScreenNumber")
        dtResults.Columns.Add("DCFields")
        dtResults.Columns.Add("DCReportModule")
        dtResults.Columns.Add("DCName")

        'Build the SQL Statement to retrieve the required details
        sSQL = "Select HPDataCenterID, HPNamedSearchID, HPSearchDescr, HPSequence, HPAssignedTo, HPShowCount, "
        sSQL = sSQL & "HPCalcDescr, HPCalcType, HPCalcField, DCScreenNumber, DCFields, DCReportModule, DCName "
        sSQL = sSQL & "From Results_HomePages Join Lookup_DataCenters On Results_HomePages.HPDataCenterID = Lookup_DataCenters.DataCenterID "
        sSQL = sSQL & "Where HomePageID = " & sqlEncode(CC(HomePageID))
        ' A non-numeric HomePageID skips the query and returns the empty table. Every matching row
        ' is added, so the caller should read the first one.
        If IsNumeric(CC(HomePageID)) AndAlso Sys.objCommonDB.OpenArraySet(sSQL, objArray) = True Then
            Do Until objArray.EOF
                Dim aRow(0 To 12) As String

                aRow(0) = CC(objArray.DefField("HPDataCenterID").Value(0))
                aRow(1) = CC(objArray.DefField("HPNamedSearchID").Value(0))
                aRow(2) = CC(objArray.DefField("HPSearchDescr").Value(0))
                aRow(3) = CC(objArray.DefField("HPSequence").Value(0))
                aRow(4) = CC(objArray.DefField("HPAssignedTo").Value(0))
                aRow(5) = CC(objArray.DefField("HPShowCount").Value(0))
                aRow(6) = CC(objArray.DefField("HPCalcDescr").Value(0))
                aRow(7) = CC(objArray.DefField("HPCalcType").Value(0))
                aRow(8) = CC(objArray.DefField("HPCalcField").Value(0))
                aRow(9) = CC(objArray.DefField("DCScreenNumber").Value(0))
                aRow(10) = CC(objArray.DefField("DCFields").Value(0))
                aRow(11) = CC(objArray.DefField("DCReportModule").Value(0))
                aRow(12) = CC(objArray.DefField("DCName").Value(0))


                dtResults.Rows.Add(aRow)
                objArray.MoveNext()
            Loop
        End If

        GetHomePageRecord = dtResults

        dtResults.Dispose()
        objArray.CloseArraySet()
    End Function

#End Region

#Region " Private "

    ''' <summary>
    ''' Proposes the next HPSequence for an assignee: 10 more than that assignee's current highest
    ''' sequence. When there is no usable maximum, it uses 10 for a single user and 1000000 for
    ''' "&lt;All Users&gt;", which keeps shared entries in a separate number range.
    ''' </summary>
    Friend Function SetSequenceDefault(ByVal AssignedTo As String) As String
        Dim MaxSeq As Integer = 0

        Dim returnValue As New Object()
        Dim startSequence As Long = 10

        ' Get the maximum sequence for the user
        '=======================================

        Dim SelectedUser As String = sqlEncode(CC(AssignedTo).Trim)
        ' AssignedTo is trimmed and encoded before comparison, so " {All Users} " is also treated
        ' as the shared assignee.
        If SelectedUser = "{All Users}" Then SelectedUser = "<All Users>"

        If SelectedUser = "<All Users>" Then startSequence = 1000000

        Dim sSql As String = "Select Max(HPSequence) From Results_HomePages Where HPAssignedTo = '" & SelectedUser & "'"
        ' The maximum is only used when the query opens and the value is above zero; a user with
        ' no entries, or whose entries all have sequence 0, keeps the starting value of 10.
        If Sys.objCommonDB.OpenSQL(sSql, returnValue, Nothing, False) = True AndAlso NC(returnValue(0, 0)) > 0 Then
            ' When the query opens, the default is the current highest sequence plus 10, so 30
            ' gives 40 and 1000020 gives 1001030 is wrong; 1000020 gives 1000030. The starting
            ' values of 10 and 1000000 are kept when the query fails to open or finds no entries.
            startSequence = Math.Floor(NC(returnValue(0, 0)) + 10)
        End If

        SetSequenceDefault = startSequence

    End Function

#End Region

End Class
End Namespace
