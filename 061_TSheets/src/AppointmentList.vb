' Loads calendar appointments from Results_Activities into a bindable list ordered by start time,
' joining each row to its contact and its assigned user. Both GetAppointments overloads build the
' same base query, limited to rows with ShowInCalendar = 'Y'. They then add an owner filter from
' BuildOwnerSQL, either for one key or for several keys joined by OR. Each row becomes an
' AppointmentItem through LoadAppointment, and only items whose start is before their end are
' kept. BuildOwnerSQL hides other users' private appointments unless the security object's
' OverridePrivateFlag is set.
Imports System.Text
Imports System.ComponentModel

Public Class AppointmentList
   Inherits BindingList(Of AppointmentItem)

   ''' <summary>
   ''' Single-owner overload: the BuildOwnerSQL clause is wrapped in parentheses and ANDed onto the
   ''' ShowInCalendar condition, so the owner rules can only narrow the calendar filter.
   ''' </summary>
   Public Shared Function GetAppointments(ByRef sys As CommonSystem.clsSystem, _
                                          ByVal ownerKey As String) As AppointmentList
      Dim list As New AppointmentList
      Dim sql As StringBuilder
      Dim clause As String
      Dim ds As DataSet

      sql = New StringBuilder
      sql.Append("SELECT Results_Activities.ActivityID, Results_Activities.ActivityType, ")
      sql.Append("Results_Activities.StartDate, Results_Activities.StartTime, ")
      sql.Append("Results_Activities.DurationTotal, Results_Activities.StartDateTime, ")
      sql.Append("Results_Activities.EndDate, Results_Activities.EndTime, Results_Activities.EndDateTime, ")
      sql.Append("Results_Activities.Description, Results_Activities.AlarmIsSet, ")
      sql.Append("Results_Activities.AlarmRemindBefore, Results_Activities.Completed, ")
      sql.Append("Results_Activities.Priority, Results_Activities.RecurrenceID, ")
      sql.Append("Results_Activities.ShowInCalendar, Results_Activities.ShowInTaskPad, ")
      sql.Append("Results_Activities.ShowLinkedInfo, ")
      sql.Append("SecUsers.UserID as AssignedTo, SecUsers.UserID, ")
      sql.Append("Results_Activities.ContactID, Results_Activities.AssociateID, Results_Activities.DocumentID, ")
      sql.Append("Results_Activities.Private, ")
      sql.Append("Results_Contacts.DisplayName, Results_Contacts.AllPhoneNumbers, ")
      sql.Append("Results_Activities.AllDayActivity, Results_Activities.NextAlarm, Results_Activities.ColorInCalendar, ")
      sql.Append("Results_Activities.DurationDays, Results_Activities.DurationHours, Results_Activities.DurationMinutes, ")
      sql.Append("Results_Activities.EndDate, Results_Activities.EndTime, ")
      sql.Append("Results_Activities.CategoryCode ")
      sql.Append("FROM Results_Activities LEFT OUTER JOIN Results_Contacts ON Results_Activities.ContactID = Results_Contacts.ContactID ")
      sql.Append("LEFT OUTER JOIN SecUsers ON Results_Activities.AssignedTo = SecUsers.UserID ")
      sql.Append("WHERE Results_Activities.ShowInCalendar = 'Y' ")

      clause = BuildOwnerSQL(sys, ownerKey)
      If Len(Trim(clause)) > 0 Then sql.Append(" AND ( " & clause & " )")
      sql.Append(" ORDER BY Results_Activities.StartDateTime")

      ds = New DataSet

      ' If OpenDataSet returns False or no dsActivities table is present, the list comes back
      ' empty.
      If sys.objCommonDB.OpenDataSet(sql.ToString, ds, "dsActivities") Then

         Dim appointmentTable As DataTable
         appointmentTable = ds.Tables("dsActivities")
         If appointmentTable IsNot Nothing Then
            For Each dr As DataRow In appointmentTable.Rows
               Dim item As New AppointmentItem
               item.LoadAppointment(sys, dr)

               ' Items whose end is not strictly after their start are dropped; a row starting and
               ' ending at 10:00 is loaded but not added.
               If item.StartDateTime < item.EndDateTime Then
                  list.Add(item)
               End If

            Next
         End If

      End If

      Return list
   End Function
   ''' <summary>
   ''' Multi-owner overload: each key's clause joins one OR chain inside a single AND ( ... ), and
   ''' AssignedTo falls back to '&lt;Unassigned&gt;' when no SecUsers row matches.
   ''' </summary>
   Public Shared Function GetAppointments(ByRef sys As CommonSystem.clsSystem, _
                                          ByVal ownerKeys() As String) As AppointmentList
      Dim list As New AppointmentList
      Dim sql As StringBuilder
      Dim clause As String
      Dim ds As DataSet
      ' For an empty array UBound gives -1, so the loop runs zero times, the clause stays empty
      ' and no owner restriction is added.
      Dim ounds As Integer = UBound(ownerKeys)

      sql = New StringBuilder
      sql.Append("SELECT Results_Activities.ActivityID, Results_Activities.ActivityType, ")
      sql.Append("Results_Activities.StartDate, Results_Activities.StartTime, ")
      sql.Append("Results_Activities.DurationTotal, Results_Activities.StartDateTime, ")
      sql.Append("Results_Activities.EndDate, Results_Activities.EndTime, Results_Activities.EndDateTime, ")
      sql.Append("Results_Activities.Description, Results_Activities.AlarmIsSet, ")
      sql.Append("Results_Activities.AlarmRemindBefore, Results_Activities.Completed, ")
      sql.Append("Results_Activities.Priority, Results_Activities.RecurrenceID, ")
      sql.Append("Results_Activities.ShowInCalendar, Results_Activities.ShowInTaskPad, ")
      sql.Append("Results_Activities.ShowLinkedInfo, ")
      sql.Append("ISNULL(SecUsers.UserID, '<Unassigned>') as AssignedTo, ")
      sql.Append("Results_Activities.ContactID, Results_Activities.AssociateID, Results_Activities.DocumentID, ")
      sql.Append("Results_Activities.Private, ")
      sql.Append("Results_Contacts.DisplayName, Results_Contacts.AllPhoneNumbers, ")
      sql.Append("Results_Activities.AllDayActivity, Results_Activities.NextAlarm, ")
      sql.Append("Results_Activities.ColorInCalendar, ")
      sql.Append("Results_Activities.DurationDays, Results_Activities.DurationHours, Results_Activities.DurationMinutes, ")
      sql.Append("Results_Activities.CategoryCode ")
      sql.Append("FROM Results_Activities LEFT OUTER JOIN Results_Contacts ON Results_Activities.ContactID = Results_Contacts.ContactID ")
      sql.Append("LEFT OUTER JOIN SecUsers ON Results_Activities.AssignedTo = SecUsers.UserID ")
      sql.Append("WHERE Results_Activities.ShowInCalendar = 'Y' ")

      clause = ""
      For index As Integer = 0 To ounds
         ' The first key gets no connector and each later key is prefixed with OR. For keys
         ' {"<UNASSIGNED>", "bob"}, with bob not the current user and no override, this gives
         ' (AssignedTo IS NULL OR LTRIM(AssignedTo) = '') OR (AssignedTo = 'bob' AND Private =
         ' 'N').
         clause += BuildOwnerSQL(sys, ownerKeys(index), CBool(IIf(index > 0, True, False)))
      Next
      If Len(Trim(clause)) > 0 Then sql.Append(" AND ( " & clause & " )")

      sql.Append(" ORDER BY Results_Activities.StartDateTime")

      ds = New DataSet

      If sys.objCommonDB.OpenDataSet(sql.ToString, ds, "dsActivities") Then

         Dim appointmentTable As DataTable
         appointmentTable = ds.Tables("dsActivities")
         If appointmentTable IsNot Nothing Then
            For Each dr As DataRow In appointmentTable.Rows
               Dim item As New AppointmentItem
               item.LoadAppointment(sys, dr)

               If item.StartDateTime < item.EndDateTime Then
                  list.Add(item)
               End If

            Next
         End If

      End If

      Return list
   End Function
   ''' <summary>
   ''' Returns one parenthesised condition for an owner key, preceded by OR when multi is True. Keys
   ''' are matched case-insensitively, and single quotes in embedded IDs are doubled so the value
   ''' stays inside its SQL string literal.
   ''' </summary>
   Private Shared Function BuildOwnerSQL(ByRef sys As CommonSystem.clsSystem, _
                                         ByVal ownerKey As String, _
                                         Optional ByVal multi As Boolean = False) As String
      Dim sql As New StringBuilder
      Select Case UCase(ownerKey)
         Case "<ALL USERS>"
            ' With OverridePrivateFlag set, this returns an always-true condition, meaning no owner
            ' restriction at all.
            If Not sys.objSecurity.OverridePrivateFlag Then
               ' {0} is the current user's ID and {1} the connector; the condition admits the
               ' user's own rows, other users' rows with Private = 'N', and rows with no assignee.
               sql.AppendFormat(" {1} (Results_Activities.AssignedTo = '{0}' OR (Results_Activities.AssignedTo <> '{0}' AND Results_Activities.Private = 'N') OR Results_Activities.AssignedTo IS NULL OR LTRIM(Results_Activities.AssignedTo) = '')", Replace(sys.objSecurity.ProperUserID, "'", "''"), CType(IIf(multi, "OR", ""), String))
            Else
               sql.AppendFormat(" {0} (1 = 1)", CType(IIf(multi, "OR", ""), String))
            End If
         ' Both spellings select rows whose AssignedTo is NULL, empty or only spaces.
         Case "<UNASSIGNED>", "{UNASSIGNED_OWNER}"
            sql.AppendFormat(" {0} (Results_Activities.AssignedTo IS NULL OR LTRIM(Results_Activities.AssignedTo) = '')", CType(IIf(multi, "OR", ""), String))
         ' This case is tested after the fixed keys. It returns all of the current user's rows,
         ' private ones included, and puts the key text itself into the SQL, not ProperUserID.
         Case UCase(sys.objSecurity.ProperUserID)
            sql.AppendFormat(" {1} (Results_Activities.AssignedTo = '{0}')", Replace(ownerKey, "'", "''"), CType(IIf(multi, "OR", ""), String))
         Case Else
            ' Any other key is treated as another user's ID: that user's private rows are excluded
            ' unless OverridePrivateFlag is set.
            If Not sys.objSecurity.OverridePrivateFlag Then
               sql.AppendFormat(" {1} (Results_Activities.AssignedTo = '{0}' AND Results_Activities.Private = 'N')", Replace(ownerKey, "'", "''"), CType(IIf(multi, "OR", ""), String))
            Else
               sql.AppendFormat(" {1} (Results_Activities.AssignedTo = '{0}')", Replace(ownerKey, "'", "''"), CType(IIf(multi, "OR", ""), String))
            End If
      End Select
      Return sql.ToString
   End Function

End Class
