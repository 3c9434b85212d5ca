' Loads calendar appointments and the list of people whose calendars can be chosen.
' AppointmentList builds one SQL query over Results_Activities, left-joined to Results_Contacts
' and limited to rows with ShowInCalendar = 'Y'. It adds an owner filter from BuildOwnerSQL, runs
' the query through Program.CommonDB.OpenDataSet, and turns each row into an AppointmentItem.
' AppointmentOwnerList reads SecUsers to build the selectable owners. Their OwnerKey strings (user
' IDs, "<Unassigned!>") are the keys that BuildOwnerSQL matches.
Imports System.ComponentModel
Imports System.Text

Public Class AppointmentList
    Inherits BindingList(Of AppointmentItem)
#Region "Constructor"
    Public Sub New()
    End Sub
#End Region
#Region "Class Methods"
    ''' <summary>
    ''' Single-owner query: BuildOwnerSQL is called without multi, so its fragment has no leading
    ''' OR. If the fragment is blank, no owner filter is added and every calendar row is returned.
    ''' </summary>
    Public Shared Function GetAppointments(ownerKey As String) As AppointmentList
        Dim data As New AppointmentList
        ' Added DocumentID to below 04/08/2010

        Dim strSQL As New StringBuilder
        ' The left outer join keeps activities that have no matching contact; for those rows
        ' DisplayName and AllPhoneNumbers come back null.
        strSQL.Append("SELECT Results_Activities.ActivityID, Results_Activities.ActivityType, Results_Activities.StartDate, " &
            "Results_Activities.StartTime, Results_Activities.DurationTotal, Results_Activities.StartDateTime, " &
            "Results_Activities.EndDateTime, Results_Activities.Description, Results_Activities.AlarmIsSet, " &
            "Results_Activities.AlarmRemindBefore, Results_Activities.Completed, Results_Activities.Priority, " &
            "Results_Activities.RecurrenceID, " &
            "Results_Activities.ShowInCalendar, Results_Activities.ShowInTaskPad, Results_Activities.ShowLinkedInfo, " &
            "Results_Activities.AssignedTo, Results_Activities.ContactID, Results_Activities.AssociateID, " &
            "Results_Activities.DocumentID, Results_Activities.Private, Results_Contacts.DisplayName, " &
            "Results_Contacts.AllPhoneNumbers, Results_Activities.AllDayActivity, " &
            "Results_Activities.NextAlarm, Results_Activities.ColorInCalendar, Results_Activities.DurationDays, " &
            "Results_Activities.DurationHours, Results_Activities.DurationMinutes, Results_Activities.EndDate, " &
            "Results_Activities.EndTime, Results_Activities.CategoryCode ")
        strSQL.Append("FROM Results_Activities LEFT OUTER JOIN Results_Contacts " &
                      "ON Results_Activities.ContactID = Results_Contacts.ContactID ")
        strSQL.Append("WHERE Results_Activities.ShowInCalendar = 'Y' ")

        Dim strWhere As String = BuildOwnerSQL(ownerKey)
        If Len(Trim(strWhere)) > 0 Then
            strSQL.Append(" AND ( " & strWhere & " )")
        End If
        strSQL.Append(" ORDER BY Results_Activities.StartDateTime")

        Dim ds As New DataSet
        ' If OpenDataSet returns False or the table is missing, the caller gets an empty list
        ' rather than an error.
        If Program.CommonDB.OpenDataSet(strSQL.ToString, ds, "dsActivities") Then
            Dim dt As DataTable = ds.Tables("dsActivities")
            If dt IsNot Nothing Then
                For Each dr As DataRow In dt.Rows
                    data.Add(AppointmentItem.LoadAppointment(dr))
                Next
            End If
        End If

        Return data
    End Function
    ''' <summary>
    ''' Multi-owner query. When g_blnLimitCalendarToNoDataAtStart is True, no query runs and an
    ''' empty list is returned. UBound makes the loop cover every element, and for a zero-length
    ''' array it is -1, so no owner filter is built.
    ''' </summary>
    Public Shared Function GetAppointments(ownerKeys() As String, v_strExtraWhereClause As String) As AppointmentList
        Dim data As New AppointmentList
        Dim intOwnerKeyCount As Integer = UBound(ownerKeys)
        'Appointments
        Dim strSql As New StringBuilder
        ' Added DocumentID to below 04/08/2010
        If g_blnLimitCalendarToNoDataAtStart = False Then
            strSql.Append("SELECT Results_Activities.ActivityID, Results_Activities.ActivityType, Results_Activities.StartDate, " &
                          "Results_Activities.StartTime, Results_Activities.DurationTotal, Results_Activities.StartDateTime, " &
                          "Results_Activities.EndDateTime, Results_Activities.Description, Results_Activities.AlarmIsSet, " &
                          "Results_Activities.AlarmRemindBefore, Results_Activities.Completed, Results_Activities.Priority, " &
                          "Results_Activities.RecurrenceID, " &
                          "Results_Activities.ShowInCalendar, Results_Activities.ShowInTaskPad, Results_Activities.ShowLinkedInfo, " &
                          "Results_Activities.AssignedTo, Results_Activities.ContactID, Results_Activities.AssociateID, " &
                          "Results_Activities.DocumentID, Results_Activities.Private, Results_Contacts.DisplayName, " &
                          "Results_Contacts.AllPhoneNumbers, Results_Activities.AllDayActivity, " &
                          "Results_Activities.NextAlarm, Results_Activities.ColorInCalendar, Results_Activities.DurationDays, " &
                          "Results_Activities.DurationHours, Results_Activities.DurationMinutes, Results_Activities.EndDate, " &
                          "Results_Activities.EndTime, Results_Activities.CategoryCode ")
            strSql.Append("FROM Results_Activities LEFT OUTER JOIN Results_Contacts " &
                          "ON Results_Activities.ContactID = Results_Contacts.ContactID ")
            strSql.Append("WHERE Results_Activities.ShowInCalendar = 'Y' ")

            Dim strWhere As String = ""
            Dim lngRowNum As Integer

            ' Only the first key is built with multi False; each later key gets a leading OR.
            ' Example: keys {"U1", "<Unassigned!>"} give " (AssignedTo = 'U1' ...) OR (AssignedTo
            ' IS NULL OR ...)". The whole string is then wrapped in one pair of parentheses.
            For lngRowNum = 0 To intOwnerKeyCount
                strWhere = strWhere & BuildOwnerSQL(ownerKeys(lngRowNum), IIf(lngRowNum > 0, True, False))
            Next

            If Len(Trim(strWhere)) > 0 Then
                strSql.Append(" AND ( " & strWhere & " )")
            End If

            ' The extra clause is trimmed, then uppercased as a whole, including any quoted
            ' values. A leading "WHERE " is dropped, and the rest is ANDed after the parenthesized
            ' owner group, so it narrows every owner at once.
            If v_strExtraWhereClause <> "" Then
                v_strExtraWhereClause = v_strExtraWhereClause.Trim.ToUpper

                If Left(v_strExtraWhereClause, 6) = "WHERE " Then
                    v_strExtraWhereClause = Mid(v_strExtraWhereClause, 7)
                End If

                strSql.Append(vbCrLf & " AND " & v_strExtraWhereClause)
            End If

            strSql.Append(" ORDER BY Results_Activities.StartDateTime")

            Dim ds As New DataSet
            If Program.CommonDB.OpenDataSet(strSql.ToString, ds, "dsActivities") Then
                Dim dt As DataTable = ds.Tables("dsActivities")
                If dt IsNot Nothing Then
                    For Each dr As DataRow In dt.Rows
                        data.Add(AppointmentItem.LoadAppointment(dr))
                    Next
                End If
            End If
        End If

        Return data
    End Function
    ''' <summary>
    ''' Returns one parenthesized condition on AssignedTo for a single owner key, prefixed with OR
    ''' when multi is True. The key is matched in upper case, and apostrophes are doubled before the
    ''' key is placed in a literal.
    ''' </summary>
    Private Shared Function BuildOwnerSQL(ownerKey As String, Optional multi As Boolean = False) As String
        Dim strSQL As New StringBuilder
        Dim strOwnerKeySql As String = Replace(ownerKey, "'", "''")

        Select Case (UCase(ownerKey))
            Case "<Select a Department>"
            ' With OverridePrivateFlag set this adds an always-true condition, so this key puts no
            ' owner limit on the query.
            Case "<ALL USERS>"
                ' Without the override, "all users" means the current user's own rows, other
                ' users' non-private rows, and unassigned (null or blank) rows.
                If Program.Security.OverridePrivateFlag = False Then
                    strSQL.AppendFormat(
                        " {1} (Results_Activities.AssignedTo = '{0}' OR (Results_Activities.AssignedTo <> '{0}' " &
                        "AND Results_Activities.Private = 'N') OR Results_Activities.AssignedTo IS NULL OR " &
                        "LTRIM(Results_Activities.AssignedTo) = '')", Replace(Program.Security.ProperUserID, "'", "''"),
                        IIf(multi, "OR", ""))
                Else
                    strSQL.AppendFormat(" {0} (1 = 1)", IIf(multi, "OR", ""))
                End If
            ' Both spellings reach this case after UCase; the "<Unassigned!>" entry from
            ' GetAppointmentOwners becomes "<UNASSIGNED!>". Unassigned means AssignedTo is null or
            ' only spaces.
            Case "{UNASSIGNED_OWNER}", "<UNASSIGNED!>"
                strSQL.AppendFormat(
                    " {0} (Results_Activities.AssignedTo IS NULL OR LTRIM(Results_Activities.AssignedTo) = '')",
                    IIf(multi, "OR", ""))
            ' This case is matched against the signed-in user's ID, compared in upper case. Their
            ' own rows carry no Private check, so their private items are included.
            Case UCase(Program.Security.ProperUserID)
                strSQL.AppendFormat(" {1} (Results_Activities.AssignedTo = '{0}')", strOwnerKeySql, IIf(multi, "OR", ""))
            Case Else
                ' For any other user, private rows are hidden unless OverridePrivateFlag is set.
                If Program.Security.OverridePrivateFlag = False Then
                    strSQL.AppendFormat(" {1} (Results_Activities.AssignedTo = '{0}' AND " &
                                        "Results_Activities.Private = 'N')", strOwnerKeySql, IIf(multi, "OR", ""))
                Else
                    strSQL.AppendFormat(" {1} (Results_Activities.AssignedTo = '{0}')", strOwnerKeySql, IIf(multi, "OR", ""))
                End If
        End Select


        Return strSQL.ToString
    End Function
#End Region
End Class

''' <summary>
''' A selectable calendar owner. OwnerKey is the string later handed to the AppointmentList queries,
''' and Visible is the only value that can be changed after creation.
''' </summary>
<Serializable()>
Public Class AppointmentOwnerItem
    Inherits BaseItem
#Region "Member Variables"
    Private _name As String = String.Empty
    Private _userID As String = String.Empty
    Private _visible As Boolean = False
#End Region
#Region "Constructor"
    Public Sub New()
    End Sub
#End Region
#Region "Class Methods"
    ''' <summary>
    ''' When name is blank, the key doubles as the display name. For example,
    ''' AddAppointmentOwner("&lt;Unassigned!&gt;") gives Name = OwnerKey = "&lt;Unassigned!&gt;".
    ''' </summary>
    Public Shared Function AddAppointmentOwner(ownerKey As String, Optional ByVal name As String = "") _
        As AppointmentOwnerItem
        Dim item As New AppointmentOwnerItem

        With item
            ._userID = ownerKey
            ._name = IIf(name = "", ownerKey, name)
        End With

        Return item
    End Function
    ''' <summary>
    ''' Builds an owner from a SecUsers row, which must have UserID and FullName columns.
    ''' </summary>
    Public Shared Function LoadAppointmentOwner(dr As DataRow) As AppointmentOwnerItem
        Dim item As New AppointmentOwnerItem

        With item
            ._userID = LoadString(dr("UserID"))
            ._name = LoadString(dr("FullName"))
        End With

        Return item
    End Function
#End Region
#Region "Properties"
    ReadOnly Property Name() As String
        Get
            Return _name
        End Get
    End Property
    ReadOnly Property OwnerKey() As String
        Get
            Return _userID
        End Get
    End Property
    Property Visible() As Boolean
        Get
            Return _visible
        End Get
        Set(ByVal Value As Boolean)
            _visible = Value
        End Set
    End Property
#End Region
End Class
Public Class AppointmentOwnerList
    Inherits BindingList(Of AppointmentOwnerItem)
#Region "Constructor"
    Public Sub New()
    End Sub
#End Region
    ''' <summary>
    ''' Resulting order: "&lt;Unassigned!&gt;" (only if some user row has a blank ID), then the
    ''' current user, then the remaining users in UserID order.
    ''' </summary>
    Public Shared Function GetAppointmentOwners() As AppointmentOwnerList
        Dim ownerItems As New AppointmentOwnerList
        Dim bolScanForUnassigned As Boolean = False

        Dim strSql As String = "SELECT UserID, FullName FROM SecUsers WHERE IncludeInLookupList = 'Y' ORDER By UserID"
        Dim ds As New DataSet()
        ' A department limit applies only when the global is non-empty and does not start with
        ' "<All" or "<Sel". It is added by rewriting " WHERE " into " WHERE Department = ... and
        ' ", with the value passed through SQLString.
        If g_strLimitCalendarUsersToDepartment <> "" And
           Left(g_strLimitCalendarUsersToDepartment, 4) <> "<All" And
           Left(g_strLimitCalendarUsersToDepartment, 4) <> "<Sel" Then
            strSql = Replace(strSql, " WHERE ", " WHERE Department = " & SQLString(g_strLimitCalendarUsersToDepartment) & " and ", 1, -1,
                             CompareMethod.Binary)
        End If

        If Program.CommonDB.OpenDataSet(strSql, ds, "dsSecUsers") Then
            Dim dt As DataTable = ds.Tables("dsSecUsers")
            If dt IsNot Nothing Then
                'Tell the data table that it's column 0 is the primary key
                Dim dc() As DataColumn = New DataColumn(0) {}
                dc(0) = dt.Columns(0)
                dt.PrimaryKey = dc
                'Find the current user's user ID and add that to the top of the list by default
                Dim dr As DataRow = dt.Rows.Find(Program.Security.ProperUserID)
                ' If the current user is found, they are added first with their FullName. If not,
                ' they are added under their bare ID, but only when no department limit is active,
                ' meaning the global is empty, exactly "<All>", or starts with "<Sel".
                If dr IsNot Nothing Then
                    ownerItems.Add(AppointmentOwnerItem.AddAppointmentOwner(dr(0).ToString, dr(1).ToString))
                Else
                    If g_strLimitCalendarUsersToDepartment = "" Or g_strLimitCalendarUsersToDepartment = "<All>" Or
                       Left(g_strLimitCalendarUsersToDepartment, 4) = "<Sel" Then
                        ownerItems.Add(AppointmentOwnerItem.AddAppointmentOwner(Program.Security.ProperUserID, ""))
                    End If
                End If
                ' The current user is skipped here (case-insensitive) because they were already
                ' placed first. Blank IDs are not added; they only set the flag for the unassigned
                ' entry.
                For Each dr In dt.Rows
                    Dim strUserId As String
                    strUserId = dr("UserID").ToString
                    If UCase(strUserId) = UCase(Program.Security.ProperUserID) Then
                    ElseIf Trim(strUserId) = "" Then
                        bolScanForUnassigned = True
                    Else
                        ownerItems.Add(AppointmentOwnerItem.LoadAppointmentOwner(dr))
                    End If
                Next
                If bolScanForUnassigned Then
                    ' Insert at index 0 puts the unassigned entry above the current user.
                    ownerItems.Insert(0, AppointmentOwnerItem.AddAppointmentOwner("<Unassigned!>"))
                End If
            End If
        End If

        Return ownerItems
    End Function
End Class
