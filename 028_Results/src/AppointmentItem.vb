' Wraps one calendar activity row as a serializable, read-only item, and provides shared routines
' that add, edit, complete, reprioritise, reschedule, delete and search activities. Instance
' fields are filled by LoadAppointment, which GetAppointment feeds with a single row from the
' activities table joined to contacts. The properties then turn the stored Y/N strings and
' nullable columns into calendar values. Most edits go through LoadActivityRecord with a task
' keyword and a long positional argument list, and some then call ActivityNotification when it
' returns the same ID. The time and reschedule routines write UPDATE statements directly and
' recompute the day/hour/minute split from a total in minutes.
Option Explicit On
Option Infer Off

Imports System.Runtime.Serialization.Formatters.Binary
Imports CommonDBLayer
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

<Serializable()> _
Public Class AppointmentItem
    Inherits BaseItem

#Region "Fields"

    ''' <summary>
    ''' Primary key of the row; AppointmentID returns it and every shared edit routine keys on it.
    ''' </summary>
    Private _activityID As Integer
    Private _activityType As String = String.Empty
    ''' <summary>
    ''' Flag columns in this class hold the strings "Y" or "N"; the Boolean properties test for one
    ''' exact letter, so an empty or lower-case value counts as neither.
    ''' </summary>
    Private _alarmIsSet As String = "N"
    Private _alarmRemindBefore As Integer?
    Private _allDayActivity As String = "N"
    ''' <summary>
    ''' Not read by AllProperties, which serializes the whole object instead of returning this
    ''' array.
    ''' </summary>
    Private _allProperties As Byte() = New Byte(1) {}
    Private _assignedTo As String = String.Empty
    Private _associateID As Integer?
    Private _categoryCode As String = String.Empty
    Private _colorInCalendar As Integer?
    Private _completed As String = "N"
    Private _contactID As Integer?
    Private _description As String = String.Empty
    Private _documentID As Integer?
    Private _durationDays As Integer?
    Private _durationHours As Integer?
    Private _durationMinutes As Integer?
    Private _durationTotal As Integer?
    Private _endDate As Date?
    ''' <summary>
    ''' Start and end date-times default to the construction time; LoadAppointment overwrites them
    ''' with the row's values, which may be Nothing.
    ''' </summary>
    Private _endDateTime As Date? = Now
    Private _endTime As String = String.Empty
    Private _isNew As Boolean = True
    Private _nextAlarm As Date?
    Private _priority As String
    Private _private As String = "N"
    Private _recurrenceID As Integer?
    Private _showInCalendar As String = "N"
    Private _showInTaskPad As String = "N"
    Private _showLinkedInfo As String = "N"
    Private _startDate As Date? = Now
    Private _startDateTime As Date? = Now
    Private _startTime As String = String.Empty
#End Region

#Region "Properties"

    Public ReadOnly Property ReminderEnabled() As Boolean
        Get
            ' A reminder counts only while the alarm flag is "Y" and the item is still not
            ' completed; a completed item with an alarm set reports False.
            Return (_alarmIsSet = "Y") And (_completed = "N")
        End Get
    End Property

    Public ReadOnly Property ReminderInterval() As Integer
        Get
            ' A Nothing column reads as 0 here, so a missing reminder lead time and a zero lead
            ' time look the same to callers.
            Return _alarmRemindBefore.GetValueOrDefault()
        End Get
    End Property

    Public ReadOnly Property ReminderUnits() As Integer
        Get
            Return 0
        End Get
    End Property

    Public ReadOnly Property AllDayEvent() As Boolean
        Get
            Return (_allDayActivity = "Y")
        End Get
    End Property

    Public ReadOnly Property AllProperties() As Byte()
        Get
            ' Builds a new byte array on each read by binary-serializing this object, including
            ' inherited fields, so it costs a full serialization every call.
            Return SerializeBinary(Me)
        End Get
    End Property

    Public ReadOnly Property AppointmentID() As Integer
        Get
            Return _activityID
        End Get
    End Property

    Public ReadOnly Property BackColor() As Color
        Get
            ' With a Nothing colour the lifted comparison yields Nothing, which If treats as
            ' False, so unset colours give Color.Empty; only values from 1 to 16777215 inclusive
            ' are converted from OLE form.
            If (_colorInCalendar > 0) AndAlso (_colorInCalendar <= 16777215) Then
                Return ColorTranslator.FromOle(CInt(_colorInCalendar))
            Else
                Return Color.Empty
            End If
        End Get
    End Property

    Public ReadOnly Property Completed() As Boolean
        Get
            Return (_completed = "Y")
        End Get
    End Property

    Public ReadOnly Property Description() As String
        Get
            ' Builds display text from parts: an unassigned marker, a recurrence tag, a privacy
            ' mask, then linked contact, associate, document and project lines, each on its own
            ' CRLF-separated line.
            Dim RetVal As String

            RetVal = ""
            ' Example: AssignedTo "  " with RecurrenceID 7 starts the text as
            ' "<Unassigned>[Recurs] ". NullZ turns a Nothing recurrence ID into something that
            ' fails the > 0 test.
            If Trim(_assignedTo) = "" Then RetVal = "<Unassigned>"
            RetVal = RetVal & IIf(NullZ(_recurrenceID) > 0, "[Recurs] ", "")

            '  2.7.117 changes to mask up activities that have privacy set to Y
            If Program.Security.ProperUserID <> _assignedTo Then
                ' The mask is added only when the current user is not the assignee; the assignee
                ' always sees their own private activities unmasked.
                If _private = "Y" Then
                    RetVal = RetVal & "***Private Activity***"
                End If
            End If

            ' Linked details need ShowLinkedInfo "Y" and either the viewer owning the item or the
            ' item not being private, so private items never leak linked details to other users.
            If _showLinkedInfo = "Y" AndAlso
                (Program.Security.ProperUserID = _assignedTo OrElse _private = "N") Then

                ' A Nothing ID fails the > 0 comparison, so each linked line appears only for a
                ' stored positive ID; each line costs one LookupLabelInfo call.
                If _contactID > 0 Then RetVal = RetVal & ControlChars.CrLf & "Contact Info: ID#" & _contactID & "; " & LookupLabelInfo("CONTACT", "NAME_ADDRESS_PHONE", CStr(_contactID))

                If _associateID > 0 Then RetVal = RetVal & ControlChars.CrLf & "Associate Info: " & LookupLabelInfo("ASSOCIATE", "NAME_ADDRESS_PHONE", CStr(_associateID))

                If _documentID > 0 Then RetVal = RetVal & ControlChars.CrLf & "Attachment / Document: " & LookupLabelInfo("ATTACHMENT", "ATTACHMENT_DESC", CStr(_documentID))
                ' Project info needs a non-empty category code and is skipped when
                ' Program.isWelleTra is set.
                If Len(_categoryCode) > 0 AndAlso Not Program.isWelleTra Then RetVal = RetVal & ControlChars.CrLf & "Project Info: " & LookupLabelInfo("PROJECT", "PROJECT_INFO", _categoryCode)

            End If

            Return RetVal
        End Get
    End Property

    Public ReadOnly Property EndDateTime() As Date
        Get
            Return _endDateTime.GetValueOrDefault()
        End Get
    End Property

    Public ReadOnly Property EndTime() As String
        Get
            Return _endTime
        End Get
    End Property

    Public ReadOnly Property Location() As String
        Get
            ' Location returns the same composed text as Description, with the same masking and
            ' lookups.
            Return Description
        End Get
    End Property

    Public ReadOnly Property OwnerKey() As String
        Get
            Return _assignedTo
        End Get
    End Property

    Public ReadOnly Property NextAlarm() As Date?
        Get
            Return _nextAlarm
        End Get
    End Property

    Public ReadOnly Property Priority() As String
        Get
            Return _priority
        End Get
    End Property

    Public ReadOnly Property StartDateTime() As Date
        Get
            Return _startDateTime.GetValueOrDefault()
        End Get
    End Property

    Public ReadOnly Property StartTime() As String
        Get
            Return _startTime
        End Get
    End Property

    Public ReadOnly Property Subject() As String
        Get
            Return _description
        End Get
    End Property

#End Region

#Region "Related Module Methods & Features"
    ''' <summary>
    ''' An empty subject sends ADD_APPT with the start date in the third argument slot; otherwise
    ''' INSERT_APPT sends the subject third and the start date fifth, so slot meaning depends on the
    ''' task keyword.
    ''' </summary>
    Public Shared Sub AddAppointment(ByVal appointmentID As Integer, ByVal ownerKey As String, ByVal startDateTime As DateTime, ByVal subject As String)

        If subject = "" Then
            Call LoadActivityRecord("ADD_APPT", appointmentID, startDateTime, ownerKey, Nothing, 0, "", "", 0, 0, "", "", "", 0, "", 0, 0, 0, "", "", "", 0, "", "", "", "", -9999, "", "", 0, "", "")
        Else
            Call LoadActivityRecord("INSERT_APPT", appointmentID, subject, ownerKey, startDateTime, 0, "", "", 0, 0, "", "", "", 0, "", 0, 0, 0, "", "", "", 0, "", "", "", "", -9999, "", "", 0, "", "")
        End If

    End Sub
    Public Shared Sub DeleteAppointment(ByVal appointmentID As Integer)

        ' Every wrapper below passes the same filler values for the unused slots, including -9999,
        ' and differs only in the task keyword and the first few arguments.
        LoadActivityRecord("DELETE", appointmentID, Nothing, "", Nothing, 0, "", "", 0, 0, "", "", "", 0, "", 0, 0, 0, "", "", "", 0, "", "", "", "", -9999, "", "", 0, "", "")

    End Sub
    Public Shared Sub EditAppointment(ByVal appointmentID As Integer)

        LoadActivityRecord("EDIT", appointmentID, Nothing, "", Nothing, 0, "", "", 0, 0, "", "", "", 0, "", 0, 0, 0, "", "", "", 0, "", "", "", "", -9999, "", "", 0, "", "")

    End Sub
    Public Shared Sub EditAppointmentAssignedTo(ByVal appointmentID As Integer, ByVal assignedTo As String)

        ' Notification is sent only when LoadActivityRecord returns the same activity ID, which is
        ' taken here as a completed change.
        If LoadActivityRecord("CHANGE_ASSIGNEDTO", appointmentID, assignedTo, "", Nothing, 0, "", "", 0, 0, "", "", "", 0, "", 0, 0, 0, "", "", "", 0, "", "", "", "", -9999, "", "", 0, "", "") = appointmentID Then
            ActivityNotification(appointmentID, False, True)
        End If

    End Sub
    ''' <summary>
    ''' Returns False only when the recurrence prompt is cancelled (negative); in that case nothing
    ''' is written. Otherwise it returns True, even when no write happens.
    ''' </summary>
    Public Shared Function EditAppointmentCompleted(ByVal appointmentID As Integer, ByVal complete As Boolean) As Boolean

        Dim NotesChanged As Boolean
        Dim prompt As Integer
        Dim RecurrenceID As Integer
        Dim sqlstring As String
        Dim rst As Arrayset = Nothing
        Dim rstArrayset As Arrayset = Nothing

        NotesChanged = False
        RecurrenceID = 0
        sqlstring = ""

        sqlstring = "SELECT RecurrenceID FROM Results_Activities " &
            "WHERE ActivityID = " & appointmentID

        ' RecurrenceID stays 0 when the query fails, so the item is then handled as a single
        ' activity without prompting.
        If Program.CommonDB.OpenArraySet(sqlstring, rstArrayset) = True Then
            RecurrenceID = CInt(rstArrayset.Fields("RecurrenceID").Value)
        End If

        If CBool(RecurrenceID > 0) Then
            ' RecurrencePrompt picks the scope: 0 changes this occurrence, 1 changes the whole
            ' series, and a negative value cancels. Any other value writes nothing but still
            ' returns True.
            prompt = RecurrencePrompt(appointmentID, True)
        Else
            prompt = 0
        End If

        If prompt < 0 Then
            EditAppointmentCompleted = False
        Else
            EditAppointmentCompleted = True

            ' Completing an item runs CheckAutoActivity with the row's type, contact, notes,
            ' category and privacy before the completion flag is written. Un-completing skips it.
            If complete = True Then
                sqlstring = "SELECT ActivityType, ContactID, Notes, CategoryCode, Private " &
                    "FROM Results_Activities " &
                    "WHERE ActivityID = " & appointmentID

                If Program.CommonDB.OpenArraySet(sqlstring, rst) = True Then
                    If Not rst.IsEmptySet Then
                        Call CheckAutoActivity(appointmentID, CStr(rst.Fields("ActivityType").Value), True, CInt(rst.Fields("ContactID").Value), CStr(rst.Fields("Notes").Value), NotesChanged, CStr(rst.Fields("CategoryCode").Value), CStr(rst.Fields("Private").Value))
                    End If
                End If

                'Database Design used to use Activity Types MAIL and MEET to change Contact History
                'There currently are no activity types in Results that automatically add to Contact History as of 2.07.00
            End If

            Select Case prompt
                Case 0
                    ' A single-occurrence change notifies only when the returned ID matches. A
                    ' series change (case 1) keys on RecurrenceID and sends no notification.
                    If LoadActivityRecord("CHANGE_COMPLETE", appointmentID, IIf(complete = True, "Y", "N"), "", Nothing, 0, "", "", 0, 0, "", "", "", 0, "", 0, 0, 0, "", "", "", 0, "", "", "", "", -9999, "", "", 0, "", "") = appointmentID Then
                        ActivityNotification(appointmentID, False, True)
                    End If

                Case 1
                    LoadActivityRecord("CHANGE_RECURRENCE_COMPLETE", RecurrenceID, IIf(complete = True, "Y", "N"), "", Nothing, 0, "", "", 0, 0, "", "", "", 0, "", 0, 0, 0, "", "", "", 0, "", "", "", "", -9999, "", "", 0, "", "")

            End Select

        End If

    End Function
    ''' <summary>
    ''' Follows the same prompt and scope rules as EditAppointmentCompleted, but without the
    ''' auto-activity step.
    ''' </summary>
    Public Shared Function EditAppointmentPriority(ByVal appointmentID As Integer, ByVal priority As String) As Boolean

        Dim prompt As Integer
        Dim RecurrenceID As Integer
        Dim sqlstring As String
        Dim rst As Arrayset = Nothing

        RecurrenceID = 0

        sqlstring = "SELECT RecurrenceID FROM Results_Activities " &
            "WHERE ActivityID = " & appointmentID

        If Program.CommonDB.OpenArraySet(sqlstring, rst) = True Then
            RecurrenceID = CInt(rst.Fields("RecurrenceID").Value)
        End If

        ' For a non-recurring item, prompt keeps the Integer default of 0, so the single-record
        ' branch runs.
        If RecurrenceID > 0 Then
            prompt = RecurrencePrompt(appointmentID, True)
        End If

        If prompt < 0 Then
            EditAppointmentPriority = False
        Else
            EditAppointmentPriority = True

            Select Case prompt
                Case 0
                    If LoadActivityRecord("CHANGE_PRIORITY", appointmentID, priority, "", Nothing, 0, "", "", 0, 0, "", "", "", 0, "", 0, 0, 0, "", "", "", 0, "", "", "", "", -9999, "", "", 0, "", "") = appointmentID Then
                        ActivityNotification(appointmentID, False, True)
                    End If

                Case 1
                    LoadActivityRecord("CHANGE_RECURRENCE_PRIORITY", RecurrenceID, priority, "", Nothing, 0, "", "", 0, 0, "", "", "", 0, "", 0, 0, 0, "", "", "", 0, "", "", "", "", -9999, "", "", 0, "", "")

            End Select
        End If

    End Function
    Public Shared Sub EditAppointmentSubject(ByVal appointmentID As Integer, ByVal subject As String)

        LoadActivityRecord("EDIT_DESC", appointmentID, subject, "", Nothing, 0, "", "", 0, 0, "", "", "", 0, "", 0, 0, 0, "", "", "", 0, "", "", "", "", -9999, "", "", 0, "", "")

    End Sub
    ''' <summary>
    ''' Moves or resizes an activity from the calendar. For a series it shifts every uncompleted
    ''' occurrence by the same minute offsets; for a single item it writes absolute times. It then
    ''' logs changed date and time fields.
    ''' </summary>
    Public Shared Sub EditAppointmentTimes(ByVal appointmentID As Integer, ByVal startDateTime As DateTime, ByVal endDateTime As DateTime, ByVal recurrenceID As Integer, ByVal isMultiDay As Boolean, ByVal AllDayState As Boolean)

        'From calendar module

        Dim sDuration As String
        Dim rst As Arrayset = Nothing
        Dim lStartOffset As Integer
        Dim lEndOffset As Integer
        Dim lDurationTotal As Integer
        Dim lDurationDays As Integer
        Dim lDurationHours As Integer
        Dim lDurationMinutes As Integer
        Dim sqlstring As String
        Dim dteOldStartDateTime As Date = Nothing
        Dim dteOldEndDateTime As Date = Nothing
        Dim Result2 As String

        sqlstring = "SELECT StartDateTime, EndDateTime, AllDayActivity FROM Results_Activities" &
            " WHERE ActivityID = " & appointmentID

        If Program.CommonDB.OpenArraySet(sqlstring, rst) = True Then
            If Not rst.IsEmptySet Then
                ' Activities whose stored span is more than 90 days are left untouched and nothing
                ' is logged.
                If DateDiff(DateInterval.Day, CDate(rst.Fields("StartDateTime").Value), CDate(rst.Fields("EndDateTime").Value)) > 90 Then 'Activity too long
                    appointmentID = 0
                    Exit Sub
                Else
                    dteOldStartDateTime = CDate(rst.Fields("StartDateTime").Value)
                    dteOldEndDateTime = CDate(rst.Fields("EndDateTime").Value)

                    ' Offsets are minutes between the stored and requested times. They are taken
                    ' before any all-day trimming, and stay 0 when the row is missing, which also
                    ' disables logging later.
                    lStartOffset = CInt(DateDiff(DateInterval.Minute, CDate(rst.Fields("StartDateTime").Value), startDateTime))
                    lEndOffset = CInt(DateDiff(DateInterval.Minute, CDate(rst.Fields("EndDateTime").Value), endDateTime))
                End If
            End If

            rst.CloseArraySet()
        End If

        ' All-day items store zero durations, and their start and end keep only the date part.
        If AllDayState = True Then 'If appointment is an all day event
            sDuration = "Y"

            'Set the Duration Time appropriately for all-day events
            lDurationTotal = 0
            lDurationMinutes = 0
            lDurationHours = 0
            lDurationDays = 0

            'Eliminate the time in the two appointment date values
            startDateTime = CDate(DateValue(CStr(startDateTime)))
            endDateTime = CDate(DateValue(CStr(endDateTime)))
        Else 'If appointment is not an all day event
            sDuration = "N"
            ' Example: 1565 minutes splits into 1 day (1565 \ 1440), leaving 125, then 2 hours
            ' (125 \ 60), leaving 5 minutes. A zero or negative total leaves all three parts at 0.
            lDurationTotal = CInt(DateDiff(DateInterval.Minute, startDateTime, endDateTime)) 'Duration total is equal to total duration in minutes
            lDurationMinutes = lDurationTotal

            'There are 1440 minutes (60 min/hr * 24 hr/day) in a day
            If lDurationMinutes > 0 Then
                lDurationDays = lDurationMinutes \ 1440
                lDurationMinutes -= lDurationDays * 1440

                If lDurationMinutes > 0 Then
                    lDurationHours = lDurationMinutes \ 60
                    lDurationMinutes -= lDurationHours * 60
                End If
            End If
        End If

        'Update appointment record in Results_Activities table
        If recurrenceID > 0 Then
            ' The series update shifts each occurrence's own StartDateTime and EndDateTime in SQL
            ' with DateAdd, so occurrences on different days keep their dates. StartTime and
            ' EndTime, however, are overwritten with the new clock text for all of them.
            Result2 = "UPDATE Results_Activities SET StartTime = '" & VB6.Format(startDateTime, "Medium Time") &
                "', StartDateTime = DateAdd(" & IIf(Program.Sys.DB_Type = ResultsSystem.DB_TYPE_TYPE.DBAccess, "'n'", "n") &
                ", " & lStartOffset & ", StartDateTime)," &
                " DurationTotal = " & lDurationTotal & "," &
                " DurationDays = " & lDurationDays & "," &
                " DurationHours = " & lDurationHours & "," &
                " DurationMinutes = " & lDurationMinutes & "," &
                " EndTime = '" & VB6.Format(endDateTime, "Medium Time") & "'," &
                " EndDateTime = DateAdd(" & IIf(Program.Sys.DB_Type = ResultsSystem.DB_TYPE_TYPE.DBAccess, "'n'", "n") &
                ", " & lEndOffset & ", EndDateTime)," &
                " UpdatedBy = '" & Replace(Program.Security.ProperUserID, "'", "''") & "'," &
                " UpdatedOn = " & SQLDate(Program.Sys.DB_Type, Now, Now) & "," &
                " AllDayActivity = '" & sDuration & "'" &
                " WHERE RecurrenceID = " & recurrenceID &
                " AND Completed = 'N'"
        Else
            ' The single-item update writes absolute values and sets RecurrenceID to 0, which
            ' detaches the item from any series.
            Result2 = "UPDATE Results_Activities SET StartDate = " & SQLDate(Program.Sys.DB_Type, startDateTime, Nothing) &
                ", StartTime = '" & VB6.Format(startDateTime, "Medium Time") &
                "', StartDateTime = " & SQLDate(Program.Sys.DB_Type, startDateTime, startDateTime) &
                ", DurationTotal = " & lDurationTotal &
                ", DurationDays = " & lDurationDays &
                ", DurationHours = " & lDurationHours &
                ", DurationMinutes = " & lDurationMinutes &
                ", EndTime = '" & VB6.Format(endDateTime, "Medium Time") &
                "', EndDateTime = " & SQLDate(Program.Sys.DB_Type, endDateTime, endDateTime) &
                ", UpdatedBy = '" & Replace(Program.Security.ProperUserID, "'", "''") &
                "', UpdatedOn = " & SQLDate(Program.Sys.DB_Type, Now, Now) &
                ", RecurrenceID = 0" &
                ", AllDayActivity = '" & sDuration &
                "' WHERE ActivityID = " & appointmentID
        End If

        'Perform action query to update the appointment record in Results_Activities table
        Program.CommonDB.ExecuteSQL(Result2)

        'Determine if the start time or end time have been changed by the user
        If (lStartOffset <> 0 Or lEndOffset <> 0) _
            AndAlso (Program.isZalraLio Or (fnDMATesting() And DateTime.Now < CDate("04/22/2016"))) Then

            Dim LogInfo As SWResults.LogParameters
            ' The same LogInfo is reused for each entry; only the label and the old and new values
            ' are overwritten before each write.
            With LogInfo
                .ModuleName = fnModuleName(Program.G_con_intTableActivities)
                .ChangedBy = Program.Security.ProperUserID
                .ChangedOn = Now
                .EditOrDelete = "E"
                .RecordID = CStr(appointmentID)

                ' Dates are compared through SQLDate with no time argument, and times through the
                ' "Medium Time" format, so each entry reflects only its own part.
                If SQLDate(Program.Sys.DB_Type, startDateTime, Nothing) <> SQLDate(Program.Sys.DB_Type, dteOldStartDateTime, Nothing) Then
                    .ScreenLabel = "Start Date"
                    .OldValue = SQLDate(Program.Sys.DB_Type, dteOldStartDateTime, Nothing)
                    .NewValue = SQLDate(Program.Sys.DB_Type, startDateTime, Nothing)
                    WriteFieldChangeLogEntry(LogInfo)
                End If

                If VB6.Format(startDateTime, "Medium Time") <> VB6.Format(dteOldStartDateTime, "Medium Time") Then
                    .ScreenLabel = "Start Time"
                    .OldValue = VB6.Format(dteOldStartDateTime, "Medium Time")
                    .NewValue = VB6.Format(startDateTime, "Medium Time")
                    WriteFieldChangeLogEntry(LogInfo)
                End If

                If SQLDate(Program.Sys.DB_Type, endDateTime, Nothing) <> SQLDate(Program.Sys.DB_Type, dteOldEndDateTime, Nothing) Then
                    .ScreenLabel = "End Date"
                    .OldValue = SQLDate(Program.Sys.DB_Type, dteOldEndDateTime, Nothing)
                    .NewValue = SQLDate(Program.Sys.DB_Type, endDateTime, Nothing)
                    WriteFieldChangeLogEntry(LogInfo)
                End If

                If VB6.Format(endDateTime, "Medium Time") <> VB6.Format(dteOldEndDateTime, "Medium Time") Then
                    .ScreenLabel = "End Time"
                    .OldValue = VB6.Format(dteOldEndDateTime, "Medium Time")
                    .NewValue = VB6.Format(endDateTime, "Medium Time")
                    WriteFieldChangeLogEntry(LogInfo)
                End If
            End With
        End If
    End Sub
    ''' <summary>
    ''' Returns Nothing unless the query succeeds and finds exactly one row for the ID with
    ''' ShowInCalendar 'Y'. Items hidden from the calendar cannot be loaded here.
    ''' </summary>
    Public Shared Function GetAppointment(ByVal appointmentID As Integer) As AppointmentItem

        Dim sb As New Text.StringBuilder
        sb.Append("SELECT Results_Activities.ActivityID, Results_Activities.ActivityType, Results_Activities.StartDate, ")
        sb.Append("Results_Activities.StartTime, Results_Activities.DurationTotal, Results_Activities.StartDateTime, ")
        sb.Append("Results_Activities.EndDateTime, Results_Activities.Description, ")
        sb.Append("Results_Activities.AlarmIsSet, Results_Activities.AlarmRemindBefore, ")
        sb.Append("Results_Activities.Completed, Results_Activities.Priority, Results_Activities.RecurrenceID, Results_Activities.ShowInCalendar, ")
        sb.Append("Results_Activities.ShowInTaskPad, Results_Activities.ShowLinkedInfo, Results_Activities.AssignedTo, ")
        sb.Append("Results_Activities.ContactID, Results_Activities.AssociateID, Results_Activities.DocumentID, ")
        sb.Append("Results_Activities.Private, Results_Contacts.DisplayName, Results_Contacts.AllPhoneNumbers, ")
        sb.Append("Results_Activities.AllDayActivity, Results_Activities.NextAlarm, Results_Activities.ColorInCalendar, ")
        sb.Append("Results_Activities.DurationDays, Results_Activities.DurationHours, Results_Activities.DurationMinutes, ")
        sb.Append("Results_Activities.EndDate, Results_Activities.EndTime, Results_Activities.CategoryCode ")
        ' The left join keeps activities without a contact. The contact name and phone columns are
        ' selected, but LoadAppointment does not read them.
        sb.Append("FROM Results_Activities LEFT OUTER JOIN Results_Contacts ON Results_Activities.ContactID = Results_Contacts.ContactID ")
        sb.Append("WHERE Results_Activities.ShowInCalendar = 'Y' ")
        sb.AppendFormat("AND Results_Activities.ActivityID = {0} ", appointmentID)

        Dim ds As New DataSet
        If Program.CommonDB.OpenDataSet(sb.ToString, ds, "dsActivities") Then
            Dim tbl As DataTable = ds.Tables("dsActivities")

            If tbl IsNot Nothing AndAlso tbl.Rows.Count = 1 Then
                Return LoadAppointment(tbl.Rows(0))
            End If
        End If

        Return Nothing

    End Function
    ''' <summary>
    ''' Every column named below must exist in the row, or the DataRow indexer throws. Nullable
    ''' columns arrive as Nothing or empty through the BaseItem loaders.
    ''' </summary>
    Public Shared Function LoadAppointment(ByVal dr As DataRow) As AppointmentItem
        Dim RetVal As New AppointmentItem
        With RetVal
            ._activityID = CInt(dr("ActivityID"))
            ._activityType = BaseItem.LoadString(dr("ActivityType"))
            ._startDate = BaseItem.LoadDate(dr("StartDate"))
            ._startTime = BaseItem.LoadString(dr("StartTime"))
            ._durationTotal = BaseItem.LoadInteger(dr("DurationTotal"))
            ._startDateTime = BaseItem.LoadDate(dr("StartDateTime"))
            ._endDateTime = BaseItem.LoadDate(dr("EndDateTime"))
            ._description = BaseItem.LoadString(dr("Description"))
            ._alarmIsSet = BaseItem.LoadString(dr("AlarmIsSet"))
            ._alarmRemindBefore = BaseItem.LoadInteger(dr("AlarmRemindBefore"))
            ._completed = BaseItem.LoadString(dr("Completed"))
            ._priority = BaseItem.LoadString(dr("Priority"))
            ._recurrenceID = BaseItem.LoadInteger(dr("RecurrenceID"))
            ._showInCalendar = BaseItem.LoadString(dr("ShowInCalendar"))
            ._showInTaskPad = BaseItem.LoadString(dr("ShowInTaskPad"))
            ._showLinkedInfo = BaseItem.LoadString(dr("ShowLinkedInfo"))
            ._assignedTo = BaseItem.LoadString(dr("AssignedTo"))
            ._contactID = BaseItem.LoadInteger(dr("ContactID"))
            ._associateID = BaseItem.LoadInteger(dr("AssociateID"))
            ._documentID = BaseItem.LoadInteger(dr("DocumentID"))
            ._private = BaseItem.LoadString(dr("Private"))
            ._allDayActivity = BaseItem.LoadString(dr("AllDayActivity"))
            ._nextAlarm = BaseItem.LoadDate(dr("NextAlarm"))
            ._colorInCalendar = BaseItem.LoadInteger(dr("ColorInCalendar"))
            ._durationDays = BaseItem.LoadInteger(dr("DurationDays"))
            ._durationHours = BaseItem.LoadInteger(dr("DurationHours"))
            ._durationMinutes = BaseItem.LoadInteger(dr("DurationMinutes"))
            ._endDate = BaseItem.LoadDate(dr("EndDate"))
            ._endTime = BaseItem.LoadString(dr("EndTime"))
            ._categoryCode = BaseItem.LoadString(dr("CategoryCode"))
        End With

        Return RetVal
    End Function
    ''' <summary>
    ''' Moves an activity to a new start and keeps its stored DurationTotal, recomputing the end and
    ''' the day/hour/minute split. It also detaches the activity from any series by setting
    ''' RecurrenceID to 0.
    ''' </summary>
    Public Shared Sub RescheduleAppointment(ByVal appointmentID As Integer, ByVal value As RescheduleToType, Optional ByVal v_dteStartDate As DateTime = #1/1/1980#)

        Dim rst As Arrayset = Nothing
        Dim sqlstring As String
        sqlstring = "SELECT StartDateTime, DurationTotal FROM Results_Activities" &
                    " WHERE ActivityID = " & appointmentID

        If Program.CommonDB.OpenArraySet(sqlstring, rst) = True Then
            ' A missing row or a failed query leaves the activity unchanged.
            If rst.IsEmptySet = True Then
                Exit Sub
            End If

            Dim dteNewStartDateTime As Date
            Dim dteNewEndDateTime As Date
            Dim lDurationTotal As Integer
            Dim lDurationDays As Integer
            Dim lDurationHours As Integer
            Dim lDurationMinutes As Integer

            With rst
                Select Case value
                    Case RescheduleToType.Today
                        ' Today and Tomorrow keep the stored time of day on the new date; NextDay
                        ' adds one day to the full stored date-time; GivenDateTime uses the
                        ' caller's value as is.
                        dteNewStartDateTime = CDate(DateValue(CStr(Today)) & " " & DPS_TimeValue(.Fields("StartDateTime").Value))

                    Case RescheduleToType.Tomorrow
                        dteNewStartDateTime = CDate(DateValue(CStr(DateAdd(DateInterval.Day, 1, Today))) & " " & DPS_TimeValue(.Fields("StartDateTime").Value))

                    Case RescheduleToType.NextDay
                        dteNewStartDateTime = DateAdd(DateInterval.Day, 1, CDate(.Fields("StartDateTime").Value))

                    Case RescheduleToType.GivenDateTime
                        dteNewStartDateTime = v_dteStartDate
                End Select

                lDurationTotal = CInt(.Fields("Durationtotal").Value)
                ' Example: a new start of 9:30 with DurationTotal 90 gives an end of 11:00 and a
                ' split of 0 days, 1 hour and 30 minutes.
                dteNewEndDateTime = DateAdd(DateInterval.Minute, lDurationTotal, dteNewStartDateTime)

            End With

            'Get the Duration Time for the appointment
            lDurationMinutes = lDurationTotal
            'There are 1440 minutes (60 min/hr * 24 hr/day) in a day
            If lDurationMinutes > 0 Then
                lDurationDays = lDurationMinutes \ 1440
                lDurationMinutes -= lDurationDays * 1440

                ' Hours stay 0 when the remainder after whole days is 0, so 2880 minutes gives 2
                ' days, 0 hours and 0 minutes.
                If lDurationMinutes > 0 Then
                    lDurationHours = lDurationMinutes \ 60
                    lDurationMinutes -= lDurationHours * 60
                End If
            End If

            'Update appointment record in Results_Activities table
            sqlstring = "UPDATE Results_Activities SET StartDate = " & SQLDate(Program.Sys.DB_Type, dteNewStartDateTime, Nothing) &
                        ", StartTime = '" & VB6.Format(dteNewStartDateTime, "Medium Time") &
                        "', StartDateTime = " & SQLDate(Program.Sys.DB_Type, dteNewStartDateTime, dteNewStartDateTime) &
                        ", DurationTotal = " & lDurationTotal &
                        ", DurationDays = " & lDurationDays &
                        ", DurationHours = " & lDurationHours &
                        ", DurationMinutes = " & lDurationMinutes &
                        ", EndTime = '" & VB6.Format(dteNewEndDateTime, "Medium Time") &
                        "', EndDateTime = " & SQLDate(Program.Sys.DB_Type, dteNewEndDateTime, dteNewEndDateTime) &
                        ", UpdatedBy = '" & Replace(Program.Security.ProperUserID, "'", "''") &
                        "', UpdatedOn = " & SQLDate(Program.Sys.DB_Type, Now, Now) &
                        ", RecurrenceID = 0" &
                        " WHERE ActivityID = " & appointmentID

            'Perform action query to update the appointment record in Results_Activities table
            Program.CommonDB.ExecuteSQL(sqlstring)
        End If

    End Sub
    ''' <summary>
    ''' Values are passed to RescheduleAppointment to choose how the new start is computed.
    ''' </summary>
    <Serializable()> _
    Public Enum RescheduleToType
        Today = 0
        Tomorrow = 1
        NextDay = 2
        GivenDateTime = 3
    End Enum
    Public Shared Sub SearchAppointment(ByVal appointmentID As Integer, ByVal isAdvancedSearch As Boolean, ByVal advancedSearchName As String)

        Dim task As String
        ' Both search kinds pass activity ID 0 and hand the search name to LoadActivityRecord in
        ' the eleventh argument.
        task = IIf(isAdvancedSearch, "ADVSEARCH", "SEARCH")
        LoadActivityRecord(task, 0, Nothing, "", Nothing, 0, "", "", 0, 0, advancedSearchName, "", "", 0, "", 0, 0, 0, "", "", "", 0, "", "", "", "", -9999, "", "", 0, "", "")

    End Sub
    ''' <summary>
    ''' Serializes the whole object graph into memory and returns the bytes. Each object in the
    ''' graph, including the base class, must be serializable, or BinaryFormatter throws a
    ''' SerializationException.
    ''' </summary>
    Private Shared Function SerializeBinary(ByVal request As Object) As Byte()
        Dim binaryFormatter As New BinaryFormatter()
        Dim memStream As New System.IO.MemoryStream()
        binaryFormatter.Serialize(memStream, request)

        Return memStream.ToArray()
    End Function


#End Region

End Class
