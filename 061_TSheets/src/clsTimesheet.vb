' Builds the data behind a timesheet grid: per-user settings read from secusers, SQL filter text
' over Results_Activities, and a DataSet holding a totals row followed by one row per contact,
' project, activity type and product combination, spread across up to 31 day columns.
' BuildTSWhereClause supplies the shared WHERE text that the grand-total, per-day-total, row-total
' and display queries all extend, so every figure is computed over the same activity set.
' GetUserSecurityInfo should run before GetActivitiesToDisplay, because the display reads
' LoadResourceInfo to decide whether planned project-resource lines are merged in.
' UpdateUserDefaults writes back the period start that GetUserSecurityInfo later reads into
' LastPeriodStartingDate.
Imports CommonDBLayer
Imports CommonSystem
Imports AppVariables


Public Class clsTimesheet
    Inherits WebActivities

#Region "Instance Variables"
    ''' <summary>
    ''' Backing fields for the properties below. GetUserSecurityInfo fills most of them from the
    ''' user's secusers row and writes TS_LimitToAssigned directly rather than through its property.
    ''' AddTsLines is never loaded here.
    ''' </summary>
    Private TS_AddTsLines As Boolean
    Private TS_CanSelectUsers As Boolean
    Private TS_CanNotAddTSLines As Boolean
    Private TS_CanNotEditTSLines As Boolean
    Private TS_CanApproveTimesheets As Boolean
    Private TS_LastPeriodStartingDate As Date
    Private TS_PeriodDuration As String
    Private TS_DefaultStartTime As String
    Private TS_DefaultAllDayHours As Integer
    Private TS_DefaultActivityType As String
    Private TS_DefaultProductCode As String
    Private TS_DefaultQBI_WageType As String
    Private TS_LoadResourceInfo As Boolean
    Private TS_LimitToAssigned As Boolean
#End Region


    ''' <summary>
    ''' Copies one secusers row into the properties. Flag columns become True only when they hold
    ''' exactly "Y". Assigning through the setters applies their defaults, so an empty period
    ''' duration becomes "Weekly" and zero all-day hours becomes 8. If the user has no row, every
    ''' property keeps its previous value.
    ''' </summary>
    Public Sub GetUserSecurityInfo(ByVal strUserID As String)
        Dim arsSecUsers As New Arrayset
        Dim strSQL As String = "Select * from secusers where UserID = '" & Replace(strUserID, "'", "''") & "'"
        If Sys.objCommonDB.OpenArraySet(strSQL, arsSecUsers) And Not arsSecUsers.IsEmptySet() Then
            Me.CanSelectUsers = (arsSecUsers.DefField("TS_CanSelectUsers").Value() = "Y")
            Me.CanNotAddTSLines = (arsSecUsers.DefField("TS_CanNotAddTSLines").Value() = "Y")
            Me.CanNotEditTSLines = (arsSecUsers.DefField("TS_CanNotEditTSLines").Value() = "Y")
            Me.CanApproveTimesheets = (arsSecUsers.DefField("TS_CanApproveTimesheets").Value() = "Y")
            Me.LastPeriodStartingDate = CDate(arsSecUsers.DefField("TSLastPeriodStartingDate").Value())
            Me.PeriodDuration = CStr(arsSecUsers.DefField("TSPeriodDuration").Value())
            Me.DefaultStartTime = CStr(arsSecUsers.DefField("TSDefaultStartTime").Value())
            Me.DefaultAllDayHours = CInt(arsSecUsers.DefField("TSDefaultAllDayHours").Value())
            Me.DefaultActivityType = CStr(arsSecUsers.DefField("TSDefaultActivityType").Value())
            Me.DefaultProductCode = CStr(arsSecUsers.DefField("TSDefaultProductCode").Value())
            Me.LoadResourceInfo = (arsSecUsers.DefField("TS_LoadResourceInfo").Value() = "Y")
            Me.DefaultQBI_WageType = CStr(arsSecUsers.DefField("QBI_WageType").Value())
            ' This assigns the field directly, so it bypasses the LimitToAssigned setter.
            Me.TS_LimitToAssigned = (arsSecUsers.DefField("LimitToAssigned").Value() = "Y")
        End If
        ' Closed whether or not the query returned a row.
        arsSecUsers.CloseArraySet()
    End Sub

    ''' <summary>
    ''' Returns the summed DurationTotal/60 over every activity matched by BuildTSWhereClause,
    ''' rounded to two decimals through FormatNumber. It returns 0 when the query fails or returns
    ''' no row. GetTotalsRow uses it for the TOTALS cell.
    ''' </summary>
    Private Function GetTimeTotal(ByVal SYS As clsSystem, ByVal strUserID As String, ByVal strStartDate As String, ByVal strEndDate As String, ByVal strContactID As String, ByVal strProjectCode As String, _
        ByVal blnExclPrivate As Boolean, ByVal blnExclCompleted As Boolean) As Decimal
        Dim dblGrandTotal As Decimal
        Dim arsGetGrandTotal As New CommonDBLayer.Arrayset
        Dim strSQL As String = ""

        strSQL = "SELECT SUM(DurationTotal/60) as Duration FROM Results_Activities INNER  JOIN Lookup_ActivityTypes ON Results_Activities.ActivityType = Lookup_ActivityTypes.Code WHERE " & _
            BuildTSWhereClause(SYS, strUserID, strStartDate, strEndDate, strContactID, strProjectCode, blnExclPrivate, blnExclCompleted)
        If SYS.objCommonDB.OpenArraySet(strSQL, arsGetGrandTotal) AndAlso Not arsGetGrandTotal.IsEmptySet() Then
            dblGrandTotal = CDec(FormatNumber(arsGetGrandTotal.DefField("Duration").Value(), 2))
        End If
        arsGetGrandTotal.CloseArraySet()
        Return dblGrandTotal
    End Function

    ''' <summary>
    ''' Builds the first grid row as a string array sized to the fixed columns plus one cell per
    ''' day. Indices 0 to 8 are blank, 9 holds the TOTALS label, 10 holds the period's grand total,
    ''' and 11 onward hold per-day sums. If the query fails or is empty, the array is returned with
    ''' all its elements still Nothing.
    ''' </summary>
    Private Function GetTotalsRow(ByVal Sys As CommonSystem.clsSystem, ByVal strUserID As String, ByVal strStartDate As String, ByVal strEndDate As String, ByVal strContactID As String, ByVal strProjectCode As String, _
        ByVal blnExclPrivate As Boolean, ByVal blnExclCompleted As Boolean, ByVal iDateDiff As Integer) As String()
        Dim strhtmlRow() As String
        Dim arsTotals As New CommonDBLayer.Arrayset
        Dim intColDateCheck As Integer
        Dim strSQL As String = ""

        intColDateCheck = 0
        ' The upper bound 11 + iDateDiff gives 12 + iDateDiff elements. For a seven-day period
        ' iDateDiff is 6, so 18 cells cover the 11 fixed columns and seven days.
        ReDim strhtmlRow(11 + iDateDiff)

        strSQL = "SELECT StartDate, SUM(DurationTotal/60) as Duration FROM Results_Activities INNER JOIN Lookup_ActivityTypes ON Results_Activities.ActivityType = Lookup_ActivityTypes.Code WHERE " & _
            BuildTSWhereClause(Sys, strUserID, strStartDate, strEndDate, strContactID, strProjectCode, blnExclPrivate, blnExclCompleted)
        ' Ordering by StartDate is required by the merge walk below, which only ever moves forward
        ' through the recordset.
        strSQL = strSQL & " GROUP BY StartDate ORDER BY StartDate"

        If Sys.objCommonDB.OpenArraySet(strSQL, arsTotals) AndAlso Not arsTotals.IsEmptySet() Then
            strhtmlRow(0) = ""
            strhtmlRow(1) = ""
            strhtmlRow(2) = ""
            strhtmlRow(3) = ""
            strhtmlRow(4) = ""
            strhtmlRow(5) = ""
            strhtmlRow(6) = ""
            strhtmlRow(7) = ""
            strhtmlRow(8) = ""
            strhtmlRow(9) = "<div align=Right><b>TOTALS&nbsp;</b></div>"
            strhtmlRow(10) = CStr(Math.Round(GetTimeTotal(Sys, strUserID, strStartDate, strEndDate, strContactID, strProjectCode, blnExclPrivate, blnExclCompleted), 2))

            ' Walks day offsets and recordset rows together. The recordset advances only when the
            ' current offset's date matches its StartDate. Example: with a Monday start and sums
            ' only for Monday and Wednesday, cells 11 and 13 are filled and 12 and 14 to 17 stay
            ' blank.
            For intColDateCheck = 0 To iDateDiff
                If CalculateDate(intColDateCheck, CDate(strStartDate)) = CDate(arsTotals.DefField("StartDate").Value()) Then
                    ' A zero sum leaves the cell blank instead of showing 0.00.
                    If arsTotals.DefField("Duration").Value() > 0 Then
                        strhtmlRow(11 + intColDateCheck) = FormatNumber(arsTotals.DefField("Duration").Value(), 2)
                    Else
                        strhtmlRow(11 + intColDateCheck) = ""
                    End If
                    arsTotals.MoveNext()
                Else
                    strhtmlRow(11 + intColDateCheck) = ""
                End If
            Next
        End If
        arsTotals.CloseArraySet()
        Return strhtmlRow
    End Function


    ''' <summary>
    ''' Returns the hours for a single grid line. The activity type and product code are passed on
    ''' to BuildTSWhereClause, which then also filters on contact, project and product when they are
    ''' given. The extra conditions below handle blank keys, so a line with no project sums only
    ''' activities with no project rather than activities across all projects.
    ''' </summary>
    Private Function GetRowTotal(ByVal Sys As clsSystem, ByVal strUserID As String, ByVal strStartDate As String, ByVal strEndDate As String, ByVal strContactID As String, ByVal strProjectCode As String, ByVal strActivityType As String, _
                                ByVal blnExclPrivate As Boolean, ByVal blnExclCompleted As Boolean, ByVal iDateDiff As Integer, ByVal strProductCode As String) As Double
        Dim dblRowTotalHours As Double
        Dim arsRowTotal As New CommonDBLayer.Arrayset
        Dim strSQL As String = ""

        strSQL = "SELECT SUM(DurationTotal/60) As Duration FROM Results_Activities INNER JOIN Lookup_ActivityTypes ON Results_Activities.ActivityType = Lookup_ActivityTypes.Code WHERE " & _
            BuildTSWhereClause(Sys, strUserID, strStartDate, strEndDate, strContactID, strProjectCode, blnExclPrivate, blnExclCompleted, False, strActivityType, strProductCode)
        ' A contact ID of "0" counts as no contact, and this matches activities whose ContactID is
        ' NULL or 0.
        If CC(strContactID).Length = 0 OrElse CC(strContactID) = "0" Then strSQL = strSQL & " AND ISNULL(Results_Activities.ContactID, 0) = 0"
        If CC(strProjectCode).Length = 0 Then strSQL = strSQL & " AND ISNULL(Results_Activities.CategoryCode, '') = ''"
        If CC(strProductCode).Length = 0 Then strSQL = strSQL & " AND ISNULL(Results_Activities.ProductCode, '') = ''"
        strSQL = strSQL & " GROUP BY ActivityType, ContactID, CategoryCode, DefaultDescription, AssignedTo, ActivityType, ProductCode"

        If Sys.objCommonDB.OpenArraySet(strSQL, arsRowTotal) AndAlso Not arsRowTotal.IsEmptySet() Then
            ' When the query fails or is empty, the result stays 0.
            dblRowTotalHours = CDbl(FormatNumber(arsRowTotal.DefField("Duration").Value(), 2))
        End If
        arsRowTotal.CloseArraySet()
        Return dblRowTotalHours
    End Function


    ''' <summary>
    ''' Returns the activity type's DefaultDescription when it is non-empty, otherwise its
    ''' Description. It returns an empty string when no type has that code.
    ''' </summary>
    Public Function GetDescription(ByVal Sys As clsSystem, ByVal ActivityType As String) As String
        Dim Desc As String = ""
        Dim arsDefaultDesc As New CommonDBLayer.Arrayset
        Dim strSQL As String = ""

        strSQL = "SELECT [Description], DefaultDescription FROM Lookup_ActivityTypes WHERE Code='" & Replace(ActivityType, "'", "''") & "'"

        If Sys.objCommonDB.OpenArraySet(strSQL, arsDefaultDesc) AndAlso Not arsDefaultDesc.IsEmptySet() Then
            If arsDefaultDesc.DefField("DefaultDescription").Value().length = 0 Then
                Desc = CStr(arsDefaultDesc.DefField("Description").Value())
            Else
                Desc = CStr(arsDefaultDesc.DefField("DefaultDescription").Value())
            End If
        End If
        arsDefaultDesc.CloseArraySet()
        Return Desc
    End Function


    ''' <summary>
    ''' Stores the chosen period start as the user's TSLastPeriodStartingDate, which
    ''' GetUserSecurityInfo reads back next time. strStartDate must be convertible by CDate, or the
    ''' call throws before any SQL runs.
    ''' </summary>
    Public Sub UpdateUserDefaults(ByVal Sys As clsSystem, ByVal strUserID As String, ByVal strStartDate As String)
        Dim strSQL As String = ""

        strSQL = "Update SecUsers set TSLASTPERIODSTARTINGDATE = " & SQLDate(Sys.DBType, CDate(strStartDate)) & "WHERE UserID = '" & Replace(strUserID, "'", "''") & "'"
        Sys.objCommonDB.ExecuteSQL(strSQL)
    End Sub

    ''' <summary>
    ''' Produces the grid DataSet. A totals row comes first, then one row for each run of
    ''' consecutive query rows that share contact, project, activity type and product. strResults is
    ''' reused as the current line's buffer and is pushed into the table whenever that key changes.
    ''' The start-to-end span may cover at most 31 days, because day offsets index fixed 31-slot
    ''' column groups.
    ''' </summary>
    Public Function GetActivitiesToDisplay(ByVal Sys As clsSystem, ByVal strUserID As String, ByVal strStartDate As String, ByVal strEndDate As String, ByVal strSortOrder As String, ByVal strContactID As String, ByVal strProjectCode As String, ByVal blnExclPrivate As Boolean, _
        ByVal blnExclCompleted As Boolean) As DataSet
        Dim strSQL As String = ""
        Dim strFilterString As String = ""
        Dim ts_StartDateDS As New Arrayset
        Dim dateTimesheetStartDateDS, dateTimesheetEndDateDS As Date
        Dim i As Integer = 0
        Dim intDateDiff As Integer
        Dim intDisplayDate As Integer
        Dim intCountEx As Integer
        Dim strRowContactID As String
        Dim strRowProjectCode As String
        Dim strContactVisit As String
        Dim strActivityType As String
        Dim strProductCode As String
        Dim strProjectName As String
        Dim strProductDescription As String
        Dim strActivityTypeDesc As String
        Dim strDurationResults As String
        Dim dtsTS As DataSet
        ' 135 slots match the 135 table columns: 11 fixed columns plus four groups of 31 per-day
        ' columns.
        Dim strResults(0 To 134) As String

        dateTimesheetStartDateDS = CDate(strStartDate)
        dateTimesheetEndDateDS = CDate(strEndDate)
        ' The inclusive day count minus one. For 1st to 7th this is 6, giving day offsets 0 to 6.
        intDateDiff = DateDiff(DateInterval.Day, dateTimesheetStartDateDS, dateTimesheetEndDateDS)

        For i = 0 To 134
            strResults(i) = ""
        Next

        intCountEx = 0
        intDisplayDate = 0
        dtsTS = New DataSet
        dtsTS.Tables.Add()
        dtsTS.Tables(0).Columns.Add("Edit")
        dtsTS.Tables(0).Columns.Add("List")
        dtsTS.Tables(0).Columns.Add("ContactID")
        dtsTS.Tables(0).Columns.Add("ProjectCode")
        dtsTS.Tables(0).Columns.Add("ActivityType")
        dtsTS.Tables(0).Columns.Add("ProductCode")
        dtsTS.Tables(0).Columns.Add("ContactName")
        dtsTS.Tables(0).Columns.Add("ProjectName")
        dtsTS.Tables(0).Columns.Add("ProductDescription")
        dtsTS.Tables(0).Columns.Add("ActivityType2")
        dtsTS.Tables(0).Columns.Add("DurationTotal")

        ' Column group starts are fixed by this order: Day at index 11, Note at 42, ActDesc at 73
        ' and Count at 104. The strResults offsets used below depend on it.
        For i = 0 To 30
            dtsTS.Tables(0).Columns.Add("Day" & i.ToString())
        Next
        For i = 0 To 30
            dtsTS.Tables(0).Columns.Add("Note" & i.ToString())
        Next
        For i = 0 To 30
            dtsTS.Tables(0).Columns.Add("ActDesc" & i.ToString())
        Next
        For i = 0 To 30
            dtsTS.Tables(0).Columns.Add("Count" & i.ToString())
        Next

        ' The Count column encodes each day's status as one number: 10 for a single activity or 20
        ' for several, plus 2 when billed, 3 when approved and 4 when exported. Every combination
        ' gives a distinct sum. Example: two activities that are approved and exported but not
        ' billed give 20 + 3 + 4 = 27.
        strSQL = "SELECT Results_Activities.ContactID, Results_Activities.AssignedTo, T.Description, Results_Activities.ProductCode, Results_Activities.CategoryCode as ProjectCode, C.DisplayName as ContactName, P.ProjectName, R.ProductDescription, ActivityType, StartDate, SUM(DurationTotal/60) as Duration, " & _
            "Count = case when count(*) > 1 then 20 else 10 end " & _
            "+ case	when BilledInvoiceID > 0 then 2 else 0 end " & _
            "+ case  when isnull(TSApprovedBy, '') <> '' then 3 else 0 end " & _
            "+ case when isnull(Results_Activities.QBI_ExportBy, '') <> '' then 4 else 0 end " & _
            "FROM Results_Activities " & _
            "LEFT JOIN Results_Contacts C ON Results_Activities.ContactID = C.ContactID " & _
            "LEFT JOIN Results_Projects P ON Results_Activities.CategoryCode = P.Code " & _
            "LEFT JOIN Results_Products R ON Results_Activities.ProductCode = R.ProductCode " & _
            "LEFT JOIN Lookup_ActivityTypes T ON Results_Activities.ActivityType = T.Code " & _
            "WHERE "
        strFilterString = BuildTSWhereClause(Sys, strUserID, strStartDate, strEndDate, strContactID, strProjectCode, blnExclPrivate, blnExclCompleted)
        strSQL = strSQL & strFilterString & "AND ISNULL(Results_Activities.HideInTimeSheet, 'N') = 'N'"
        strSQL = strSQL & " GROUP BY Results_Activities.ContactID, Results_Activities.AssignedTo, T.Description, Results_Activities.ProductCode, Results_Activities.CategoryCode, C.DisplayName, P.ProjectName, R.ProductDescription, ActivityType, StartDate, TSApprovedBy, Results_Activities.QBI_ExportBy, BilledInvoiceID"

        Dim resultsArray As String()
        If Me.LoadResourceInfo Then

            ' Adds zero-duration placeholder lines from project resources assigned to the user
            ' whose date range overlaps the period, so planned work shows as a line even before
            ' time is logged. Results_Projects is aliased as Results_Activities so the contact
            ' filter text below applies to it. The UNION takes its column names from the first
            ' SELECT, so later code reads ActivityType and Count for both parts.
            strSQL = strSQL & " UNION SELECT Results_Activities.ContactID, R.AssignedTo, T.Description, R.ProductCode, R.CategoryCode AS ProjectCode,  C.DisplayName as ContactName, Results_Activities.ProjectName, D.ProductDescription, R.ActivityType AS ResActivity, R.StartDate, 0 as Duration,  0 as count" & _
                             " FROM Results_ProjectResources R LEFT JOIN Results_Projects Results_Activities ON R.CATEGORYCODE = Results_Activities.CODE" & _
                             " LEFT JOIN Results_Contacts C ON Results_Activities.ContactID = C.ContactID LEFT JOIN Results_Products D ON R.ProductCode = D.ProductCode LEFT JOIN Lookup_ActivityTypes T ON R.ActivityType = T.Code" & _
                             " WHERE " & _
                             " R.AssignedTo = '" & Replace(strUserID, "'", "''") & "' AND StartDate <= " & _
                             SQLDate(Sys.DBType, CDate(strEndDate)) & " AND EndDate >= " & _
                             SQLDate(Sys.DBType, CDate(strStartDate))
            If strContactID.Length > 0 Then
                strSQL = strSQL & " AND Results_Activities.ContactID = '" & sqlEncode(strContactID) & "'"
            End If
            If strProjectCode.Length > 0 Then
                strSQL = strSQL & " AND R.CategoryCode = '" & sqlEncode(strProjectCode) & "'"
            End If
            ' This extra completion filter applies only to one specific Sys.Customer value.
            If String.Equals(Sys.Customer, "GARDELOR") Then
                strSQL = strSQL & " AND IsComplete = 'N' "
            End If
            ' Drops resource lines whose concatenated project, product and activity type already
            ' appears among activities matching the same filter. This stops such lines from
            ' appearing twice.
            strSQL = strSQL & " AND R.CategoryCode + R.ProductCode + R.ActivityType  NOT IN (" & _
                "SELECT CategoryCode + ProductCode + ActivityType FROM Results_Activities WHERE "
            strSQL = strSQL & strFilterString & ")"
        End If


        ' The sort text is placed into ORDER BY verbatim. IsSortList therefore must accept it
        ' first, or an ArgumentException is thrown before any query runs.
        If Not IsSortList(strSortOrder) Then
            Throw New ArgumentException("Invalid sort order.", "strSortOrder")
        End If
        ' StartDate is always the last sort key, so within one line the days arrive in date order.
        ' The line grouping below works only if strSortOrder keeps rows of the same contact,
        ' project, activity type and product adjacent.
        strSQL = strSQL & " ORDER BY " & strSortOrder & ", StartDate"

        If Sys.objCommonDB.OpenArraySet(strSQL, ts_StartDateDS) AndAlso Not ts_StartDateDS.IsEmptySet() Then
            ' The totals row is added only when there is at least one activity or resource row, so
            ' an empty period yields a table with columns and no rows.
            dtsTS.Tables(0).Rows.Add(GetTotalsRow(Sys, strUserID, strStartDate, strEndDate, strContactID, strProjectCode, blnExclPrivate, blnExclCompleted, intDateDiff))
            While Not ts_StartDateDS.EOF

                strRowContactID = ts_StartDateDS.DefField("ContactID").Value
                strContactVisit = ts_StartDateDS.DefField("ContactName").Value
                strRowProjectCode = ts_StartDateDS.DefField("ProjectCode").Value
                strProjectName = ts_StartDateDS.DefField("ProjectName").Value
                strProductDescription = ts_StartDateDS.DefField("ProductDescription").Value
                strActivityType = ts_StartDateDS.DefField("ActivityType").Value
                strProductCode = ts_StartDateDS.DefField("ProductCode").Value
                strActivityTypeDesc = ts_StartDateDS.DefField("ActivityType").Value

                ' Contact names longer than 50 characters are cut to 50 and given a trailing
                ' ellipsis.
                If (strContactVisit.Length > 50) Then
                    strContactVisit = strContactVisit.Substring(0, 50) & "..."
                End If

                strResults(0) = ""
                strResults(1) = ""
                strResults(2) = strRowContactID
                strResults(3) = strRowProjectCode
                strResults(4) = strActivityType
                strResults(5) = strProductCode
                strResults(6) = strContactVisit
                strResults(7) = strProjectName
                strResults(8) = strProductDescription
                strResults(9) = strActivityTypeDesc
                ' Computed from the row's own AssignedTo, not strUserID, so with "{All Users}"
                ' each line is totalled for its own assignee.
                strResults(10) = FormatNumber(GetRowTotal(Sys, CStr(ts_StartDateDS.DefField("AssignedTo").Value()), strStartDate, strEndDate, CStr(ts_StartDateDS.DefField("ContactID").Value), CStr(ts_StartDateDS.DefField("ProjectCode").Value), _
                CStr(ts_StartDateDS.DefField("ActivityType").Value), blnExclPrivate, blnExclCompleted, intDateDiff, CStr(ts_StartDateDS.DefField("ProductCode").Value)), 2)

                For intDisplayDate = 0 To intDateDiff
                    ' Only the offset whose date equals this row's StartDate is filled. Each query
                    ' row contributes a single day to the current line.
                    If CalculateDate(intDisplayDate, CDate(strStartDate)) = CDate(ts_StartDateDS.DefField("StartDate").Value) Then
                        strDurationResults = FormatNumber(ts_StartDateDS.DefField("Duration").Value, 2).ToString
                        ' Placeholder resource rows have Duration 0, which formats as "0.00" and
                        ' leaves the day cell blank.
                        strResults(11 + intDisplayDate) = IIf(strDurationResults = "0.00", "", strDurationResults)
                        resultsArray = New String(1) {}
                        resultsArray = getActivityNotes(Sys, strRowContactID, strRowProjectCode, CStr(ts_StartDateDS.DefField("StartDate").Value), CStr(ts_StartDateDS.DefField("ActivityType").Value), _
                        CStr(ts_StartDateDS.DefField("ProductCode").Value), CStr(ts_StartDateDS.DefField("AssignedTo").Value))
                        strResults(42 + intDisplayDate) = resultsArray(0)
                        ' The activity description comes from the notes lookup, falling back to
                        ' the activity type's Description when the lookup returns an empty second
                        ' element.
                        strResults(73 + intDisplayDate) = IIf(resultsArray(1) = "", ts_StartDateDS.DefField("Description").Value, resultsArray(1))
                        strResults(104 + intDisplayDate) = ts_StartDateDS.DefField("count").Value.ToString()

                    End If
                Next

                ' Days with no activity on this line have an empty Count cell, so their ActDesc
                ' falls back to the activity type's Description.
                For i = 0 To 30
                    If strResults(104 + i) = "" Then
                        strResults(73 + i) = ts_StartDateDS.DefField("Description").Value
                    End If
                Next
                ts_StartDateDS.MoveNext()
                ' After the move, the next row's key is compared with the current line's key. A
                ' change commits the buffered line and clears it for the next combination.
                If strRowContactID <> ts_StartDateDS.DefField("ContactID").Value _
                            Or strRowProjectCode <> ts_StartDateDS.DefField("ProjectCode").Value _
                            Or strActivityType <> ts_StartDateDS.DefField("ActivityType").Value _
                            Or strProductCode <> ts_StartDateDS.DefField("ProductCode").Value Then

                    dtsTS.Tables(0).Rows.Add(strResults)
                    For intCountEx = 0 To 134
                        strResults(intCountEx) = ""
                    Next
                End If
            End While
            ' Commits whatever is still buffered after the loop ends.
            dtsTS.Tables(0).Rows.Add(strResults)
        End If

        GetActivitiesToDisplay = dtsTS
        ' The function's return value already holds the DataSet reference, so clearing the local
        ' variable does not affect what the caller receives.
        dtsTS = Nothing
        ts_StartDateDS.CloseArraySet()
    End Function

    ''' <summary>
    ''' Accepts only comma-separated terms made of a single identifier, using letters, digits, "_",
    ''' "." and brackets, optionally followed by ASC or DESC in any case. "ContactName, ProjectCode
    ''' DESC" passes. "ContactName + 1" fails on three parts, and "A,,B" fails on an empty term. An
    ''' empty string also fails, because splitting it yields one empty term.
    ''' </summary>
    Private Shared Function IsSortList(ByVal strSortOrder As String) As Boolean
        If strSortOrder Is Nothing Then Return False
        For Each strTerm As String In strSortOrder.Split(","c)
            Dim strParts() As String = strTerm.Trim().Split(New Char() {" "c, ControlChars.Tab}, StringSplitOptions.RemoveEmptyEntries)
            If strParts.Length = 0 OrElse strParts.Length > 2 Then Return False
            If strParts.Length = 2 AndAlso Not (String.Equals(strParts(1), "ASC", StringComparison.OrdinalIgnoreCase) OrElse String.Equals(strParts(1), "DESC", StringComparison.OrdinalIgnoreCase)) Then Return False
            For Each ch As Char In strParts(0)
                If Not (Char.IsLetterOrDigit(ch) OrElse ch = "_"c OrElse ch = "."c OrElse ch = "["c OrElse ch = "]"c) Then Return False
            Next
        Next
        Return True
    End Function

    ''' <summary>
    ''' Looks up the wage type on the project resource that matches project, contact, activity type,
    ''' product and user and whose date range contains strStartDate. If none is found or it is
    ''' blank, it falls back to the user's secusers value. It returns an empty string when both are
    ''' missing.
    ''' </summary>
    Public Function GetResourceWageType(ByVal sys As CommonSystem.clsSystem, ByVal strContact As String, ByVal strProject As String, ByVal strActivityType As String, ByVal strProduct As String, ByVal strUser As String, ByVal strStartDate As String) As String
        Dim strQBI_WageType As String = ""
        Dim dbsWageType As New CommonDBLayer.Arrayset
        Dim strSQL As String = ""

        ' strStartDate is inserted as a quoted string literal for BETWEEN, so its format must be
        ' one the database can convert to a date.
        strSQL = "SELECT QBI_WageType FROM Results_Projects INNER JOIN Results_ProjectResources On Results_Projects.Code = Results_ProjectResources.CategoryCode WHERE Code='" & Replace(strProject, "'", "''") & "' AND ContactID='" & Replace(strContact, "'", "''") & "' AND ActivityType='" & Replace(strActivityType, "'", "''") & "' AND ProductCode='" & Replace(strProduct, "'", "''") & _
            "' AND Results_ProjectResources.AssignedTo='" & Replace(strUser, "'", "''") & "' AND '" & Replace(strStartDate, "'", "''") & "' BETWEEN StartDate AND EndDate"


        If sys.objCommonDB.OpenArraySet(strSQL, dbsWageType) AndAlso Not dbsWageType.IsEmptySet() AndAlso dbsWageType.DefField("QBI_WageType").Value().length > 0 Then
            strQBI_WageType = dbsWageType.DefField("QBI_WageType").Value()
        End If

        dbsWageType.CloseArraySet()

        If Len(strQBI_WageType) = 0 Then
            Dim arsSecUsers As New Arrayset
            strSQL = "Select QBI_WageType from secusers where UserID = '" & Replace(strUser, "'", "''") & "'"
            If sys.objCommonDB.OpenArraySet(strSQL, arsSecUsers) And Not arsSecUsers.IsEmptySet() Then
                strQBI_WageType = arsSecUsers.DefField("QBI_WageType").Value()
            End If
            arsSecUsers.CloseArraySet()
        End If

        Return strQBI_WageType
    End Function

    ''' <summary>
    ''' Builds the WHERE text shared by every timesheet query. Callers append more conditions after
    ''' it and must prefix it with WHERE. Each later condition starts with AND, so the clause is
    ''' well formed only when both dates are supplied. The HideInTimesheet condition is always
    ''' appended last.
    ''' </summary>
    Public Function BuildTSWhereClause(ByVal Sys As clsSystem, ByVal strUserID As String, ByVal strStartDate As String, ByVal strEndDate As String, ByVal strContactID As String, ByVal strProjectCode As String, ByVal blnExclPrivate As Boolean, ByVal blnExclCompleted As Boolean, Optional ByVal blnExcl As Boolean = False, Optional ByVal strActivityType As String = "", Optional ByVal strProductCode As String = "") As String
        Dim strWhere As String = ""

        ' A user ID containing "{All Users}" leaves out the assignee filter, which widens the
        ' query to everyone.
        If strUserID.IndexOf("{All Users}") < 0 Then
            strWhere = "  Results_Activities.AssignedTo = '" & Replace(strUserID, "'", "''") & "' AND "
        End If

        If CC(strStartDate).Length > 0 And CC(strEndDate).Length > 0 Then
            ' Both bounds are inclusive and compare Results_Activities.StartDate only.
            strWhere = strWhere & " (Results_Activities.StartDate >= " & SQLDate(Sys.DBType, CDate(strStartDate)) & " AND Results_Activities.StartDate <= " & SQLDate(Sys.DBType, CDate(strEndDate)) & ")"
        End If

        ' When an activity type is given (the single-line case used by GetRowTotal), a contact of
        ' "0" is treated like a blank contact and adds no contact filter. The other branch would
        ' filter on "0" literally.
        If CC(strActivityType).Length > 0 Then
            strWhere = strWhere & " AND Results_Activities.ActivityType = '" & sqlEncode(strActivityType) & "'"
            Dim strcontact As String = IIf(CC(strContactID.Length) = 0, "0", sqlEncode(strContactID))

            If strcontact <> "0" Then
                strWhere = strWhere & " AND Results_Activities.ContactID = '" & strcontact & "'"
            End If

            Dim strproj As String = IIf(CC(strProjectCode.Length) = 0, "", sqlEncode(strProjectCode))
            If strproj.Length > 0 Then
                strWhere = strWhere & " AND Results_Activities.CategoryCode = '" & strproj & "'"
            End If

            Dim strprod As String = IIf(CC(strProductCode.Length) = 0, "", sqlEncode(strProductCode))
            If strprod.Length > 0 Then
                strWhere = strWhere & " AND Results_Activities.ProductCode = '" & strprod & "'"
            End If
        Else
            If CC(strContactID).Length > 0 Then
                strWhere = strWhere & " AND Results_Activities.ContactID = '" & sqlEncode(strContactID) & "'"
            End If

            If CC(strProjectCode).Length > 0 Then
                strWhere = strWhere & " AND Results_Activities.CategoryCode = '" & sqlEncode(strProjectCode) & "'"
            End If

            If CC(strProductCode).Length > 0 Then
                strWhere = strWhere & " AND Results_Activities.ProductCode = '" & sqlEncode(strProductCode) & "'"
            End If
        End If

        ' blnExcl reverses both flags. When it is False, blnExclPrivate drops private rows (NULL
        ' counts as not private) and blnExclCompleted keeps only Completed = 'Y'. When it is True,
        ' they keep only private rows and only rows not completed.
        If blnExcl Then
            If blnExclPrivate Then strWhere = strWhere & " AND Results_Activities.Private = 'Y'"
            If blnExclCompleted Then strWhere = strWhere & " AND ISNULL(Results_Activities.Completed, 'N') = 'N'"
        Else
            If blnExclPrivate Then strWhere = strWhere & " AND ISNULL(Results_Activities.Private, 'N') = 'N'"
            If blnExclCompleted Then strWhere = strWhere & " AND Results_Activities.Completed = 'Y'"
        End If
        strWhere = strWhere & " AND ISNULL(Results_Activities.HideInTimesheet, 'N') = 'N'"
        Return strWhere
    End Function

    ''' <summary>
    ''' Returns a collection naming the single property "ScreenWidth".
    ''' </summary>
    Public Function GetProperties() As Collection
        Dim Coll As New Collection
        Coll.Add("ScreenWidth")
        GetProperties = Coll
    End Function

#Region "Properties"
    Public Property LimitToAssigned() As Boolean
        Get
            Return TS_LimitToAssigned
        End Get
        Set(ByVal vNewValue As Boolean)
            TS_LimitToAssigned = vNewValue
        End Set
    End Property

    Public Property AddTsLines() As Boolean
        Get
            Return TS_AddTsLines
        End Get
        Set(ByVal vNewValue As Boolean)
            TS_AddTsLines = vNewValue
        End Set
    End Property

    Public Property CanSelectUsers() As Boolean
        Get
            Return TS_CanSelectUsers
        End Get
        Set(ByVal vNewValue As Boolean)
            TS_CanSelectUsers = vNewValue
        End Set
    End Property

    Public Property CanNotAddTSLines() As Boolean
        Get
            Return TS_CanNotAddTSLines
        End Get
        Set(ByVal vNewValue As Boolean)
            TS_CanNotAddTSLines = vNewValue
        End Set
    End Property

    Public Property CanNotEditTSLines() As Boolean
        Get
            Return TS_CanNotEditTSLines
        End Get
        Set(ByVal vNewValue As Boolean)
            TS_CanNotEditTSLines = vNewValue
        End Set
    End Property

    Public Property CanApproveTimesheets() As Boolean
        Get
            Return TS_CanApproveTimesheets
        End Get
        Set(ByVal vNewValue As Boolean)
            TS_CanApproveTimesheets = vNewValue
        End Set
    End Property

    Public Property LastPeriodStartingDate() As Date
        Get
            Return TS_LastPeriodStartingDate
        End Get
        Set(ByVal vNewValue As Date)
            ' The string converts to midnight on the default date, which is also the value of an
            ' unset Date. A stored value like that is replaced by today's date, so the first
            ' timesheet opens on the current day.
            If vNewValue = "#12:00:00 AM#" Then
                TS_LastPeriodStartingDate = Today
            Else
                TS_LastPeriodStartingDate = vNewValue
            End If
        End Set
    End Property

    Public Property PeriodDuration() As String
        Get
            Return TS_PeriodDuration
        End Get
        Set(ByVal vNewValue As String)
            ' An empty value stores "Weekly".
            If vNewValue = "" Then
                TS_PeriodDuration = "Weekly"
            Else
                TS_PeriodDuration = vNewValue
            End If
        End Set
    End Property

    Public Property DefaultStartTime() As String
        Get
            Return TS_DefaultStartTime
        End Get
        Set(ByVal vNewValue As String)
            ' An empty value stores "09:00AM".
            If vNewValue = "" Then
                TS_DefaultStartTime = "09:00AM"
            Else
                TS_DefaultStartTime = vNewValue
            End If
        End Set
    End Property

    Public Property DefaultAllDayHours() As Integer
        Get
            Return TS_DefaultAllDayHours
        End Get
        Set(ByVal vNewValue As Integer)
            ' Zero stores 8, so a missing secusers value still gives an 8-hour all-day entry.
            If vNewValue = 0 Then
                TS_DefaultAllDayHours = 8
            Else
                TS_DefaultAllDayHours = vNewValue
            End If
        End Set
    End Property

    Public Property DefaultActivityType() As String
        Get
            Return TS_DefaultActivityType
        End Get
        Set(ByVal vNewValue As String)
            TS_DefaultActivityType = vNewValue
        End Set
    End Property

    Public Property DefaultProductCode() As String
        Get
            Return TS_DefaultProductCode
        End Get
        Set(ByVal vNewValue As String)
            TS_DefaultProductCode = vNewValue
        End Set
    End Property

    Public Property DefaultQBI_WageType() As String
        Get
            Return TS_DefaultQBI_WageType
        End Get
        Set(ByVal vNewValue As String)
            ' An empty wage type stores "Regular".
            If vNewValue = "" Then
                TS_DefaultQBI_WageType = "Regular"
            Else
                TS_DefaultQBI_WageType = vNewValue
            End If
        End Set
    End Property

    ''' <summary>
    ''' When True, GetActivitiesToDisplay adds zero-hour lines for project resources that have no
    ''' matching activities yet.
    ''' </summary>
    Public Property LoadResourceInfo() As Boolean
        Get
            Return TS_LoadResourceInfo
        End Get
        Set(i As Boolean)

            TS_LoadResourceInfo = i
        End Set
    End Property
#End Region

End Class
