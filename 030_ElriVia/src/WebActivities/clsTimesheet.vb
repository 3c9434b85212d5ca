' Builds a timesheet grid of activity durations for a user and date range, with one column per
' day. GetActivitiesToDisplay runs the main grouped query and returns a DataSet whose first row
' comes from GetTotalsRow and whose other rows each merge the records of one contact, project and
' activity type. Row and grand totals come from GetRowTotal and GetTimeTotal. Each duration query
' joins Results_Activities to Lookup_ActivityTypes and takes its filter from BuildTSWhereClause,
' which uses ContactIDFilter. Durations are SUM(DurationTotal/60) rounded to two decimals, and the
' day columns stop at Day30, so a range covers at most 31 days.
Imports System.Data.Sqlclient
Imports System.Math
Imports System.Text.RegularExpressions
Imports CommonSystem
Imports CommonDBLayer
Imports CommonDBLayer.commonMethods
Imports CommonSystem.commonSystem
Imports ScreenWizard.wizEnvironment
Imports ElriVia.ResultsCommon

Namespace WebActivities
Public Class clsTimesheet
    Inherits WebActivities

    ''' <summary>
    ''' Grand total of the filtered durations, with no grouping. It returns 0 when the query fails
    ''' or finds nothing, since retValue is left unassigned on that branch.
    ''' </summary>
    Private Function GetTimeTotal(ByVal SYS As clsSystem, _
                                  ByVal strUserID As String, _
                                  ByVal strStartDate As String, _
                                  ByVal strEndDate As String, _
                                  ByVal strContactID As String, _
                                  ByVal strProjectCode As String, _
                                  ByVal blnExclPrivate As Boolean, _
                                  ByVal blnExclCompleted As Boolean) As Decimal

        Dim RS As New ArraySet
        Dim sqlCmd As String = ""
        Dim retValue As Decimal

        sqlCmd = "SELECT SUM(DurationTotal/60) as Duration " & _
                "FROM Results_Activities INNER " & _
                " JOIN Lookup_ActivityTypes " & _
                "ON Results_Activities.ActivityType = Lookup_ActivityTypes.Code " & _
                "WHERE " & BuildTSWhereClause(SYS, strUserID, strStartDate, strEndDate, _
                strContactID, strProjectCode, blnExclPrivate, blnExclCompleted)

        If Sys.objCommonDB.OpenArraySet(sqlCmd, RS) = False OrElse RS.IsEmptySet Then
        Else
            retValue = CDec(FormatNumber(RS.DefField("Duration").Value, 2))
        End If
        RS.CloseArraySet()
        Return retValue
    End Function


    Private Function GetTotalsRow(ByVal Sys As CommonSystem.clsSystem, _
                                  ByVal strUserID As String, _
                                  ByVal strStartDate As String, _
                                  ByVal strEndDate As String, _
                                  ByVal strContactID As String, _
                                  ByVal strProjectCode As String, _
                                  ByVal blnExclPrivate As Boolean, _
                                  ByVal blnExclCompleted As Boolean, _
                                  ByVal iDateDiff As Integer) As String()

        Dim RS As New ArraySet
        Dim sqlCmd As String = ""
        Dim i As Integer = 0
        Dim strRow() As String
        ' Sized 8 + iDateDiff: slots 0 to 6 are the fixed columns and 7 onward hold one day each,
        ' so iDateDiff 6 gives 14 slots. When the query fails or is empty, the array comes back
        ' with every slot unset.
        ReDim strRow(7 + iDateDiff)
        sqlCmd = "SELECT StartDate, SUM(DurationTotal/60) as Duration FROM Results_Activities " & _
                 "INNER JOIN Lookup_ActivityTypes " & _
                 "ON Results_Activities.ActivityType = Lookup_ActivityTypes.Code WHERE " & _
                 BuildTSWhereClause(Sys, strUserID, strStartDate, strEndDate, _
                 strContactID, strProjectCode, blnExclPrivate, blnExclCompleted)

        'Need to sort here so that the processing loop below will work
        sqlCmd &= " GROUP BY StartDate ORDER BY StartDate"

        If Sys.objCommonDB.OpenArraySet(sqlCmd, RS) = False OrElse RS.IsEmptySet Then
        Else
            strRow(0) = ""
            strRow(1) = ""
            strRow(2) = ""
            strRow(3) = ""
            strRow(4) = ""
            strRow(5) = "<div align=right><b>Totals&nbsp;</b></div>"
            ' The grand total comes from a separate ungrouped query, not from adding up the daily
            ' cells below.
            strRow(6) = CStr(Round(GetTimeTotal(Sys, strUserID, strStartDate, strEndDate, _
                strContactID, strProjectCode, blnExclPrivate, blnExclCompleted), 2))
            ' Walks the days and the date-sorted records in step: a record is consumed only when
            ' its date equals the current day. With records on day 0 and day 2 only, slots 7 and 9
            ' get values, slot 8 stays blank, and the cursor moves twice.
            For i = 0 To iDateDiff
                If CalculateDate(i, CDate(strStartDate)) = CDate(RS.DefField("StartDate").Value) Then
                    strRow(7 + i) = FormatNumber(RS.DefField("Duration").Value, 2)
                    RS.MoveNext()
                Else
                    strRow(7 + i) = ""
                End If
            Next
        End If
        RS.CloseArraySet()
        Return strRow
    End Function

    ''' <summary>
    ''' Total for one grid row: the given user's records of one activity type, narrowed to that
    ''' row's contact and project. Only the first returned record is read, and the result is 0 when
    ''' nothing matches.
    ''' </summary>
    Private Function GetRowTotal(ByVal Sys As CommonSystem.clsSystem, _
                                 ByVal strUserID As String, _
                                 ByVal strStartDate As String, _
                                 ByVal strEndDate As String, _
                                 ByVal strContactID As String, _
                                 ByVal strProjectCode As String, _
                                 ByVal strActivityType As String, _
                                 ByVal blnExclPrivate As Boolean, _
                                 ByVal blnExclCompleted As Boolean, _
                                 ByVal iDateDiff As Integer) As Double

        Dim RS As New ArraySet
        Dim sqlCmd As String = ""
        Dim retValue As Double

        sqlCmd = "SELECT SUM(DurationTotal/60) As Duration FROM Results_Activities " & _
        "INNER JOIN Lookup_ActivityTypes " & _
        "ON Results_Activities.ActivityType = Lookup_ActivityTypes.Code WHERE " & _
        BuildTSWhereClause(Sys, strUserID, strStartDate, strEndDate, strContactID, _
        strProjectCode, blnExclPrivate, blnExclCompleted, False, strActivityType)
        ' In activity-type mode BuildTSWhereClause adds no contact filter for a 0 contact and no
        ' project filter for an empty project. These clauses therefore restrict the total to
        ' records that likewise have no contact or no project, matching how the row was grouped.
        If CC(strContactID).Length = 0 OrElse CC(strContactID) = "0" Then
            sqlCmd &= " AND (Results_Activities.ContactID = 0 OR Results_Activities.ContactID Is Null)"
        End If
        If CC(strProjectCode).Length = 0 Then
            sqlCmd &= " AND (Results_Activities.CategoryCode = '' OR Results_Activities.CategoryCode Is Null)"
        End If
        sqlCmd &= " GROUP BY ActivityType, ContactID, CategoryCode, DefaultDescription, AssignedTo, ActivityType"

        If Sys.objCommonDB.OpenArraySet(sqlCmd, RS) = False OrElse RS.IsEmptySet Then
        Else
            retValue = CDbl(FormatNumber(RS.DefField("Duration").Value, 2))
        End If
        RS.CloseArraySet()
        Return retValue
    End Function

    ''' <summary>
    ''' Returns DefaultDescription when it has text and Description otherwise, or an empty string
    ''' when the code is not found or the query fails.
    ''' </summary>
    Public Function GetDescription(ByVal Sys As clsSystem, ByVal ActivityType As String) As String
        Dim RS As New ArraySet
        Dim sqlCmd As String = ""
        Dim Description As String = ""

        sqlCmd = "SELECT [Description], DefaultDescription FROM Lookup_ActivityTypes " & _
                    "WHERE Code='" & sqlEncode(ActivityType) & "'"

        If Sys.objCommonDB.OpenArraySet(sqlCmd, RS) = False OrElse RS.IsEmptySet Then
        Else
            If RS.DefField("DefaultDescription").Value.length = 0 Then
                Description = CStr(RS.DefField("Description").Value)
            Else
                Description = CStr(RS.DefField("DefaultDescription").Value)
            End If
        End If

        RS.CloseArraySet()
        Return Description
    End Function

    Friend Function GetActivitiesToDisplay(ByVal Sys As clsSystem, _
                            ByVal strUserID As String, _
                            ByVal strStartDate As String, _
                            ByVal strEndDate As String, _
                            ByVal strSortOrder As String, _
                            ByVal strContactID As String, _
                            ByVal strProjectCode As String, _
                            ByVal blnExclPrivate As Boolean, _
                            ByVal blnExclCompleted As Boolean) As DataSet

        Dim RS As New ArraySet
        Dim sqlCmd As String = ""
        Dim StartDate As Date
        Dim EndDate As Date
        Dim DateDiff As Integer
        Dim i As Integer
        Dim currentdate As Date
        Dim strRow() As String
        Dim LoopCount As Integer
        Dim TimesheetDataSet As DataSet
        Dim weektotal As String = ""


        StartDate = CDate(strStartDate)
        EndDate = CDate(strEndDate)

        ' Days between the two bounds: bounds six days apart give 6, so Day0 through Day6 are
        ' filled. A value above 30 would address slots past the 38-slot row.
        DateDiff = CInt(DateAndTime.DateDiff(DateInterval.Day, StartDate, EndDate))

        i = 0
        currentdate = Nothing

        ' 38 slots: 7 fixed columns plus Day0 through Day30.
        ReDim strRow(37)
        For i = 0 To 37
            strRow(i) = ""
        Next

        LoopCount = 0
        TimesheetDataSet = New DataSet
        TimesheetDataSet.Tables.Add()

        TimesheetDataSet.Tables(0).Columns.Add("Edit")
        TimesheetDataSet.Tables(0).Columns.Add("List")
        TimesheetDataSet.Tables(0).Columns.Add("ContactID")
        TimesheetDataSet.Tables(0).Columns.Add("ProjectCode")
        TimesheetDataSet.Tables(0).Columns.Add("ActivityType")
        TimesheetDataSet.Tables(0).Columns.Add("DefaultDescription")
        TimesheetDataSet.Tables(0).Columns.Add("DurationTotal")
        For i = 0 To 30
            TimesheetDataSet.Tables(0).Columns.Add("Day" & i.ToString)
        Next

        sqlCmd = "SELECT AssignedTo, ActivityType, ContactID, CategoryCode as ProjectCode, StartDate, SUM(DurationTotal/60) as Duration, Lookup_ActivityTypes.DefaultDescription, Lookup_ActivityTypes.[Description] " & _
                    " FROM Results_Activities INNER JOIN Lookup_ActivityTypes " & _
                    "ON Results_Activities.ActivityType = Lookup_ActivityTypes.Code " & _
                    "WHERE " & BuildTSWhereClause(Sys, strUserID, strStartDate, strEndDate, _
                    strContactID, _
                    strProjectCode, _
                    blnExclPrivate, _
                    blnExclCompleted)

        'Need to Group By here so that the Totals row will work
        sqlCmd &= " GROUP BY ActivityType, ContactID, CategoryCode, StartDate, DefaultDescription, Lookup_ActivityTypes.[Description], AssignedTo"
        ' strSortOrder goes into the SQL text as given, which is why IsSortList must accept it
        ' before the query runs.
        sqlCmd &= " ORDER BY AssignedTo, " & strSortOrder & ", StartDate"


        ' OrElse short-circuits, so a sort order rejected by IsSortList skips the query. In that
        ' case, and on failure or no records, the DataSet returns with its columns but no rows,
        ' not even the totals row.
        If Not IsSortList(strSortOrder) OrElse Sys.objCommonDB.OpenArraySet(sqlCmd, RS) = False OrElse RS.IsEmptySet Then
        Else
            'Create the totals row
            TimesheetDataSet.Tables(0).Rows.Add(GetTotalsRow(Sys, strUserID, strStartDate, strEndDate, strContactID, _
            strProjectCode, blnExclPrivate, blnExclCompleted, DateDiff))

           
            Dim DayIndex As Integer
            Dim LastContactID As Integer
            Dim LastProjectCode As String
            Dim LastActivityType As String

            DayIndex = 0
            ' The Last values are primed from the first record so the first comparison after
            ' MoveNext has something to compare against.
            LastContactID = CInt(RS.DefField("ContactID").Value)
            LastProjectCode = CStr(RS.DefField("ProjectCode").Value)
            LastActivityType = CStr(RS.DefField("ActivityType").Value)

            ' Consecutive records with the same ContactID, ProjectCode and ActivityType fill one
            ' row, one day cell per record, and the row is added when the next record differs. For
            ' records (A, day 0), (A, day 2), (B, day 0), the first two fill Day0 and Day2 of one
            ' row, added when B is reached. Records of one combination merge only when the sort
            ' order keeps them adjacent.
            Do Until RS.EOF
                strRow(0) = ""
                strRow(1) = ""
                ' Contact 0 is shown as an empty cell.
                strRow(2) = CStr(IIf(LastContactID = 0, "", LastContactID.ToString))
                strRow(3) = LastProjectCode
                strRow(4) = LastActivityType
                strRow(5) = CStr(IIf(RS.DefField("DefaultDescription").Value.Trim.Length = 0, _
                                                RS.DefField("Description").Value.Trim, _
                                                RS.DefField("DefaultDescription").Value.Trim))

                ' The row total is fetched with a fresh query for every record, using that
                ' record's own AssignedTo, contact, project and type, so each record of a row
                ' yields the same value.
                strRow(6) = FormatNumber(GetRowTotal(Sys, CStr(RS.DefField("AssignedTo").Value), _
                strStartDate, strEndDate, _
                CStr(RS.DefField("ContactID").Value), _
                CStr(RS.DefField("ProjectCode").Value), _
                CStr(RS.DefField("ActivityType").Value), _
                blnExclPrivate, blnExclCompleted, DateDiff), 2)

                For DayIndex = 0 To DateDiff
                    If CalculateDate(DayIndex, CDate(strStartDate)) = CDate(RS.DefField("StartDate").Value) Then
                        strRow(7 + DayIndex) = FormatNumber(RS.DefField("Duration").Value, 2).ToString
                    End If
                Next
                RS.MoveNext()

                If LastContactID <> RS.DefField("ContactID").Value Or _
                   LastProjectCode <> RS.DefField("ProjectCode").Value Or _
                   LastActivityType <> RS.DefField("ActivityType").Value Then
                    TimesheetDataSet.Tables(0).Rows.Add(strRow)
                    For LoopCount = 0 To 37
                        strRow(LoopCount) = ""
                    Next
                End If

                LastContactID = CInt(RS.DefField("ContactID").Value)
                LastProjectCode = CStr(RS.DefField("ProjectCode").Value)
                LastActivityType = CStr(RS.DefField("ActivityType").Value)

            Loop
            ' Adds the row still being filled when the records run out.
            TimesheetDataSet.Tables(0).Rows.Add(strRow)

        End If

        ' Assigning to the function name sets the return value; clearing the local variable
        ' afterwards drops only that reference, not the returned DataSet.
        GetActivitiesToDisplay = TimesheetDataSet
        TimesheetDataSet = Nothing

        RS.CloseArraySet()

    End Function

    ''' <summary>
    ''' Builds the WHERE body shared by every duration query here. The user clause ends in AND and
    ''' each later clause begins with AND, so the date range is expected between them; every caller
    ''' in this class supplies both dates. Passing strActivityType switches to detail mode, where a
    ''' contact of 0 and an empty project add no filter.
    ''' </summary>
    Public Function BuildTSWhereClause(ByVal Sys As clsSystem, _
                                       ByVal strUserID As String, _
                                       ByVal strStartDate As String, _
                                       ByVal strEndDate As String, _
                                       ByVal strContactID As String, _
                                       ByVal strProjectCode As String, _
                                       ByVal blnExclPrivate As Boolean, _
                                       ByVal blnExclCompleted As Boolean, _
                                       Optional ByVal blnExcl As Boolean = False, _
                                       Optional ByVal strActivityType As String = "") As String


        Dim strSql As String = ""
        Dim contactid As String
        Dim projectcode As String

        ' A user value containing {All Users} drops the AssignedTo filter and covers everyone.
        If strUserID.IndexOf("{All Users}") < 0 Then
            strSql = "  Results_Activities.AssignedTo = '" & sqlEncode(strUserID) & "' AND "
        End If
        If CC(strStartDate).Length > 0 And CC(strEndDate).Length > 0 Then
            strSql &= " (Results_Activities.StartDate >= " & _
            SQLDate(CInt(Sys.DBType), CDate(strStartDate), Nothing) & _
            " AND Results_Activities.StartDate <= " & _
            SQLDate(CInt(Sys.DBType), CDate(strEndDate), Nothing) & ")"
        End If
        If CC(strActivityType).Length > 0 Then
            'Select for the activity type passed in
            strSql &= " AND Results_Activities.ActivityType = " & _
                        "'" & sqlEncode(strActivityType) & "'"
            'When displaying details, also select on the passed in contact and project
            contactid = CStr(IIf(CC(strContactID.Length) = 0.0, "0", strContactID))
            If Not contactid = "0" Then
                strSql &= ContactIDFilter(contactid)
            End If
            projectcode = CStr(IIf(CC(strProjectCode.Length) = 0.0, "", sqlEncode(strProjectCode)))
            If projectcode.Length > 0 Then
                strSql &= " AND Results_Activities.CategoryCode = '" & projectcode & "'"
            End If
        Else
            If CC(strContactID).Length > 0 Then
                strSql = strSql & ContactIDFilter(strContactID)
            End If
            If CC(strProjectCode).Length > 0 Then
                'Select on the passed in project code
                strSql = strSql & " AND Results_Activities.CategoryCode = '" & sqlEncode(strProjectCode) & "'"
            End If
        End If
        'Handle the summary and detail selection Exclusions
        If blnExcl Then
            ' blnExcl changes what the two flags select. When it is True, blnExclPrivate keeps
            ' only Private 'Y' and blnExclCompleted keeps Completed 'N' or null. In the False
            ' branch, blnExclPrivate keeps Private 'N' or null and blnExclCompleted keeps only
            ' Completed 'Y'. Every call in this class leaves blnExcl False.
            If blnExclPrivate Then
                strSql &= " AND Results_Activities.Private = 'Y'"
            End If
            If blnExclCompleted Then
                strSql &= " AND (Results_Activities.Completed = 'N' OR " & _
                            "Results_Activities.Completed Is NULL)"
            End If
        Else
            If blnExclPrivate Then
                strSql &= " AND (Results_Activities.Private = 'N' OR " & _
                            "Results_Activities.Private Is Null)"
            End If
            If blnExclCompleted Then
                strSql &= " AND Results_Activities.Completed = 'Y'"
            End If
        End If

        Return strSql
    End Function

    ''' <summary>
    ''' Turns a contact id into a numeric equality clause, or into AND 1 = 0, which matches no row,
    ''' when the text is not an integer. '42' gives ContactID = 42, while 'x' yields an empty result
    ''' instead of placing the text in SQL. Surrounding spaces and a sign are accepted.
    ''' </summary>
    Private Shared Function ContactIDFilter(ByVal strContactID As String) As String
        Dim id As Integer
        If Integer.TryParse(strContactID, System.Globalization.NumberStyles.Integer, _
                            System.Globalization.CultureInfo.InvariantCulture, id) Then
            Return " AND Results_Activities.ContactID = " & id.ToString(System.Globalization.CultureInfo.InvariantCulture)
        End If
        Return " AND 1 = 0"
    End Function

    ''' <summary>
    ''' Accepts only a comma-separated list of names made of word characters, dots and square
    ''' brackets, each optionally followed by ASC or DESC in any case. 'ContactID, ActivityType
    ''' desc' passes; Nothing, an empty string, or text with quotes, parentheses or semicolons
    ''' fails.
    ''' </summary>
    Private Shared Function IsSortList(ByVal strSortOrder As String) As Boolean
        If strSortOrder Is Nothing Then
            Return False
        End If
        Return Regex.IsMatch(strSortOrder, _
            "^\s*[\w\.\[\]]+(\s+(ASC|DESC))?\s*(,\s*[\w\.\[\]]+(\s+(ASC|DESC))?\s*)*$", _
            RegexOptions.IgnoreCase)
    End Function
    Public Function GetProperties() As Collection
        Dim PropertyList As New Collection
        PropertyList.Add("ScreenWidth")


        Return PropertyList
    End Function
    
End Class
End Namespace
