' Fills an activity record held in R_objSW with defaults before it is shown for editing.
' DefaultActivities picks an activity type from the session, the URL or configuration, reads that
' type's default row through GetDefaultsForActivities, and copies row 0 of each default column
' into the matching field, setting Changed on each field it writes. Session flags for task mode
' and calendar parent, and the Activity and MsgID request values, decide which fields are
' overwritten. Unless only type defaults are asked for, it then sets date, time and duration,
' clears recurrence and billing links, and copies data from a follow-up source activity and a
' project's contact.
Partial Module Lib_SW_Results
  
  Private Sub DefaultActivities(ByRef Sys As CommonSystem.clsSystem, _
                                ByRef R_objSW, _
                                Optional ByVal V_blnActivityTypeDefaultsOnly As Boolean = FALSE)

    Dim L_strSQL As String

    Dim R_objRecordSet As CommonDBLayer.Arrayset
    Dim R_objRecordSet2 As CommonDBLayer.Arrayset
    
    Dim R_objRecordSet4 As CommonDBLayer.Arrayset
    Dim L_blnWAMSession As Boolean

    L_strSQL = ""
    R_objRecordSet = New CommonDBLayer.Arrayset
    R_objRecordSet2 = New CommonDBLayer.Arrayset
    
    R_objRecordSet4 = New CommonDBLayer.Arrayset

    'Is the current call from within a WAM session?
    L_blnWAMSession = CC(GetCgiValue(Sys, "WAM")).ToUpper = "TRUE"

    'If it is a task, then change the default values and remove the defaults from the activity type for some of the fields
    If Sys.WebParent.Session("TaskActivityType") = "TASK" And CC(GetCgiValue(Sys, "Activity")) = "NEW" Then
      ' In task mode for a new activity, the configured task type is used, or the literal TASK
      ' when CFG_ACTIVITY_TASK_TYPE is empty; the task goes on the task pad, stays off the
      ' calendar and is assigned to the session user.
      R_objSW("ActivityType").Value = IIf(Sys.Value("CFG_ACTIVITY_TASK_TYPE").Length > 0, _
                                            Sys.Value("CFG_ACTIVITY_TASK_TYPE"), _
                                            "TASK")
      R_objSW("ActivityType").Changed = True
      R_objSW("ShowInTaskPad").Value = "Y"
      R_objSW("ShowInTaskPad").Changed = True
      R_objSW("ShowInCalendar").Value = "N"
      R_objSW("ShowInCalendar").Changed = True
      R_objSW("AssignedTo").Value = Sys.WebParent.Session("UserID")
      R_objSW("AssignedTo").Changed = True
    Else
      'Do not default the type if it was passed in by the URL.
      If Len(Trim(R_objSW("ActivityType").Value)) = 0 Then
        ' Only a blank or whitespace type takes the configured default, so a type already on the
        ' record is kept.
        R_objSW("ActivityType").Value = Sys.Value("CFG_Activity_Type")
        R_objSW("ActivityType").Changed = True
      End If
    End If

    'Read defaults from activity type
    R_objRecordSet = GetDefaultsForActivities(Sys, R_objSW("ActivityType").Value)

    'Use the activity type that was found
    If R_objSW("ActivityType").Value <> R_objRecordSet.DefField("ActivityType").Value(0) Then
      R_objSW("ActivityType").Value = R_objRecordSet.DefField("ActivityType").Value(0)
      R_objSW("ActivityType").Changed = True
    End If

    'Based upon activity type, set basic values

    R_objSW("Completed").Value = R_objRecordSet.DefField("DefaultCompleted").Value(0)
    R_objSW("Completed").Changed = True

    R_objSW("Priority").Value = R_objRecordSet.DefField("DefaultPriority").Value(0)
    R_objSW("Priority").Changed = True

    'Start Date
    If CC(GetCgiValue(Sys, "Activity")) = "NEW" And _
        CC(GetCgiValue(Sys, "MsgID")).Length = 0 Then

      ' Start date, time, duration, all-day and assignee defaults apply only when Activity is NEW
      ' and no MsgID is present; otherwise those fields keep their values.
      Dim L_curField As String
      L_curField = ""
      L_curField = R_objRecordSet.DefField("DefaultStartDateCode").Value(0)

      ' F uses the stored fixed date, C uses today's date and B clears it; any other code leaves
      ' StartDate as it was, although Changed is still set below.
      Select Case L_curField

        Case "F"
          R_objSW("StartDate").Value = SOLROTIA_Date(R_objRecordSet.DefField("DefaultStartDate").Value(0), "SHORT")

        Case "C"
          R_objSW("StartDate").Value = SOLROTIA_Date(Today.Date, "SHORT")

        Case "B"
          R_objSW("StartDate").Value = Nothing

      End Select
      R_objSW("StartDate").Changed = True

      'Start Time
      L_curField = R_objRecordSet.DefField("DefaultStartTimeCode").Value(0)

      ' The same codes apply to time: C takes the current time of day, and B passes a single space
      ' instead of a time.
      Select Case L_curField
        Case "F"
          R_objSW("StartTime").Value = SOLROTIA_AMPM(R_objRecordSet.DefField("DefaultStartTime").Value(0), "tt")

        Case "C"
          R_objSW("StartTime").Value = SOLROTIA_AMPM(SOLROTIA_TimeValue(Now()), "tt")

        Case "B"
          R_objSW("StartTime").Value = SOLROTIA_AMPM(" ", "tt")

      End Select
      R_objSW("StartTime").Changed = True

      'Total Duration
      R_objSW("DurationTotal").Value = R_objRecordSet.DefField("DefaultDurationTotal").Value(0)
      R_objSW("DurationTotal").Changed = True

      'All Day Activity
      R_objSW("AllDayActivity").Value = R_objRecordSet.DefField("DefaultAllDayActivity").Value(0)
      R_objSW("AllDayActivity").Changed = True

      'Assigned To
      L_curField = R_objRecordSet.DefField("DefaultAssignedTo").Value(0)
      ' Only the code F uses the fixed assignee; every other code, blank included, assigns the
      ' signed-in user from objSecurity.
      Select Case L_curField
        Case "F"
          R_objSW("AssignedTo").Value = R_objRecordSet.DefField("DefaultAssignedToFixed").Value(0)
        Case Else
          R_objSW("AssignedTo").Value = Sys.objSecurity.UserID
      End Select
      R_objSW("AssignedTo").Changed = True

    End If

    'Description - use the default if it is empty
    If R_objSW("Description").Value Is Nothing Then
      R_objSW("Description").Value = R_objRecordSet.DefField("DefaultDescription").Value(0)
    End If

    If Len(Trim(R_objSW("Description").Value)) = 0 Then
      R_objSW("Description").Value = R_objRecordSet.DefField("DefaultDescription").Value(0)
    End If

    R_objSW("Description").Changed = True

    'Set the document ID if not already set
    If Len(Trim(R_objSW("DocumentID").Value)) = 0 Then
      R_objSW("DocumentID").Value = R_objRecordSet.DefField("DocumentID").Value(0)
      R_objSW("DocumentID").Changed = True
    End If

    'Assigned To for tasks from calendar screen
    If Sys.WebParent.Session("CalendarIsParent") And _
        Sys.WebParent.Session("TaskActivityType") <> "TASK" And _
        CC(GetCgiValue(Sys, "Activity")) = "NEW" And _
        Sys.WebParent.Request.QueryString("Activity") = "NEW" Then
      R_objSW("AssignedTo").Value = Sys.WebParent.Session("UserID")
      R_objSW("AssignedTo").Changed = True
      R_objSW("ShowInCalendar").Value = "Y"
      R_objSW("ShowInCalendar").Changed = True
    Else
      ' Otherwise a new non-task activity repeats the fixed-or-current-user rule from above, which
      ' also covers requests with a MsgID that skipped that block.
      If (CC(GetCgiValue(Sys, "Activity")) = "NEW" And _
          Sys.WebParent.Session("TaskActivityType") <> "TASK") Then
        R_objSW("AssignedTo").Value = IIf(R_objRecordSet.DefField("DefaultAssignedTo").Value(0) = "F", _
                                          R_objRecordSet.DefField("DefaultAssignedToFixed").Value(0), _
                                          Sys.objSecurity.UserID)
        R_objSW("AssignedTo").Changed = True
      End If
    End If


    'Notes - use the default if it is empty
    If IsNothing(R_objSW("Notes").Value) Then
      R_objSW("Notes").Value = R_objRecordSet.DefField("DefaultNotes").Value(0)
    End If

    If Len(Trim(R_objSW("Notes").Value)) = 0 Then
      R_objSW("Notes").Value = R_objRecordSet.DefField("DefaultNotes").Value(0)
    End If
    R_objSW("Notes").Changed = True

    'Private, Billable, Invoice Id
    R_objSW("Private").Value = "N"
    R_objSW("Private").Changed = True

    R_objSW("BillableActivity").Value = R_objRecordSet.DefField("DefaultBillable").Value(0)
    R_objSW("BillableActivity").Changed = True


    'Bill Quantity, Product Code, Book Unit Price
    R_objSW("BillQuantity").Value = R_objRecordSet.DefField("DefaultBillQuantity").Value(0)
    R_objSW("BillQuantity").Changed = True

    R_objSW("ProductCode").Value = R_objRecordSet.DefField("DefaultProductCode").Value(0)
    R_objSW("ProductCode").Changed = True

    R_objSW("OverrideProductPrice").Value = R_objRecordSet.DefField("DefaultOverrideProductPrice").Value(0)
    R_objSW("OverrideProductPrice").Changed = True

    R_objSW("BillUnitPrice").Value = R_objRecordSet.DefField("DefaultBillUnitPrice").Value(0)
    R_objSW("BillUnitPrice").Changed = True

    'skip if it is from the calendar piece
    If Not Sys.WebParent.Session("CalendarIsParent") Then
      'Show in Calendar
      R_objSW("ShowInCalendar").Value = R_objRecordSet.DefField("DefaultShowInCalendar").Value(0)
      R_objSW("ShowInCalendar").Changed = True

      'Show in Task Pad
      R_objSW("ShowInTaskPad").Value = R_objRecordSet.DefField("DefaultShowInTaskPad").Value(0)
      R_objSW("ShowInTaskPad").Changed = True

    End If

    'Show Linked Info
    R_objSW("ShowLinkedInfo").Value = R_objRecordSet.DefField("DefaultShowLinkedInfo").Value(0)
    R_objSW("ShowLinkedInfo").Changed = True

    'Alarm Is Set
    R_objSW("AlarmIsSet").Value = R_objRecordSet.DefField("DefaultAlarmIsSet").Value(0)
    R_objSW("AlarmIsSet").Changed = True

    ' With the flag set, the routine stops after copying type defaults, leaving dates, recurrence,
    ' the billing link and follow-up data untouched.
    If V_blnActivityTypeDefaultsOnly Then
      'done
    Else
      ' Date and time are set before the duration is formatted and before SynchDateTimeFlds is
      ' called with STARTDATE.
      SetDefaultActivityDateTime(Sys, R_objSW, R_objRecordSet)

      FormatActivityDuration(R_objSW, R_objSW("DurationTotal").Value)

      SynchDateTimeFlds(R_objSW, "STARTDATE")

      'Change Recurrence ID and Recurrence PAD text
      R_objSW("RecurrenceID").Value = 0
      R_objSW("RecurrenceID").Changed = True

      R_objSW("lbl_Recurrence").Value = ""
      R_objSW("lbl_Recurrence").Changed = True

      R_objSW("Description").SetFocus = True
      R_objSW("Description").Changed = True

      'Set no billed invoice ID for a new activity
      R_objSW("BilledInvoiceID").Value = 0
      R_objSW("BilledInvoiceID").Changed = True

      'Follow-Up Activities
      If NC(GetCgiValue(Sys, "FOLLOWUP_ACTIVITYID")) > 0 Then
        R_objSW("FollowUp_ActivityID").Value = NC(GetCgiValue(Sys, "FOLLOWUP_ACTIVITYID"))
        R_objSW("FollowUp_ActivityID").Changed = True

        L_strSQL = "SELECT * FROM Results_Activities WHERE ActivityID = " & R_objSW("FollowUp_ActivityID").Value

        If Sys.objCommonDB.OpenArraySet(L_strSQL, R_objRecordSet4) AndAlso Not R_objRecordSet4.IsEmptySet() Then
          ' The follow-up starts exactly seven days after the source, so a source on day 3 gives
          ' day 10 at the same time; the duration becomes 5 and Completed becomes N.
          R_objSW("StartDateTime").Value = DateAdd(DateInterval.Day, 7, R_objRecordSet4.DefField("StartDateTime").Value(0))
          R_objSW("StartDateTime").Changed = True
          R_objSW("DurationTotal").Value = 5
          R_objSW("DurationTotal").Changed = True
          R_objSW("COMPLETED").Value = "N"
          R_objSW("Completed").Changed = True


          ' Contact and category come from the source activity, and the contact label is a single
          ' space when ContactID is 0.
          R_objSW("ContactID").Value = R_objRecordSet4.DefField("ContactID").Value(0)
          R_objSW("ContactID").Changed = True
          R_objSW("CategoryCode").Value = R_objRecordSet4.DefField("CategoryCode").Value(0)
          R_objSW("CategoryCode").Changed = True

          R_objSW("Lbl_Contact_Info").Value = IIf(R_objSW("ContactID").Value = 0, " ", Lookup_Label_Info(Sys, "CONTACT", "NAME_ADDRESS_PHONE", R_objSW("ContactID").Value))
          R_objSW("Lbl_Contact_Info").Changed = True

          ' Called again because StartDateTime was replaced after the earlier call.
          SynchDateTimeFlds(R_objSW, "STARTDATE")
        End If
      End If

      ' The project's contact fills in only when a category is set and ContactID is still 0, so a
      ' contact copied from a follow-up source is kept.
      If Len(R_objSW("CategoryCode").Value) > 0 And R_objSW("ContactID").Value = 0 Then
        ' Single quotes are doubled inside the SQL literal, so a code O'B is sent as 'O''B'.
        L_strSQL = "SELECT ContactID FROM Results_Projects WHERE Code = '" & Replace(CStr(R_objSW("CategoryCode").Value), "'", "''") & "'"
        ' A failed open or an empty result leaves ContactID unchanged.
        If Sys.objCommonDB.OpenArraySet(L_strSQL, R_objRecordSet2) Then
          If Not R_objRecordSet2.IsEmptySet Then
            R_objSW("ContactID").Value = R_objRecordSet2.DefField("ContactID").Value(0)
            R_objSW("ContactID").Changed = True
          End If
        End If
      End If
    End If

    'END

  End Sub

End Module
