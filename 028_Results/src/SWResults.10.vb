' LoadActivityRecord is the single entry point that creates, edits, deletes or searches activity
' records, chosen by the start-mode string. When new screens are previewed, EDIT and the three
' quick-add modes open the HTML activity screen instead. Otherwise it checks access rights and
' then either builds one SQL statement or opens a modal SWMainForm. The SQL is an INSERT filled
' from a row of activity-type defaults, or an UPDATE or DELETE keyed on ActivityID or
' RecurrenceID. For inserts the defaults row is loaded first, the caller's overrides are written
' into it, and DetermineActivityDateTimeValues then recomputes the start, end and duration values
' from that row. The useDefaults flag decides both that an INSERT is built and that the new
' sequence ID is returned.
Partial Module SWResults

    Public Function LoadActivityRecord(ByVal v_strStartMode As String, _
        Optional ByVal v_lngActivityID As Integer = 0, _
        Optional ByVal v_varValue As Object = Nothing, _
        Optional ByVal v_strUserID As String = "", _
        Optional ByVal v_dtmStartDate As Date = #12:00:00 AM#, _
        Optional ByVal v_lngContactID As Integer = 0, _
        Optional ByVal v_strEMailSubject As String = "", _
        Optional ByVal v_strEMailBody As String = "", _
        Optional ByVal v_lngTableNumber As Integer = 0, _
        Optional ByVal v_lngAssociateID As Integer = 0, _
        Optional ByVal v_strAdvSearchName As String = "", _
        Optional ByVal v_strContactCategoryCode As String = "", _
        Optional ByVal v_strDefaultActivityType As String = "", _
        Optional ByVal v_lngDocumentID As Integer = 0, _
        Optional ByVal v_strAddedBy As String = "", _
        Optional ByVal v_lngEventID As Integer = 0, _
        Optional ByVal v_lngFollowup_ActivityID As Integer = 0, _
        Optional ByVal v_lngDuration As Integer = 0, _
        Optional ByVal v_strDescription As String = "", _
        Optional ByVal v_strPrivate As String = "", _
        Optional ByVal v_strAlarmIsSet As String = "", _
        Optional ByVal v_lngRemindMinutesBefore As Integer = 0, _
        Optional ByVal v_strImportance As String = "", _
        Optional ByVal v_strCompleted As String = "", _
        Optional ByVal v_strAllDay As String = "", _
        Optional ByVal v_strStartTimeIfNotFixed As Object = "", _
        Optional ByVal v_dblBillQuantity As Double = -9999, _
        Optional ByVal v_strProductCode As Object = "", _
        Optional ByVal v_strQBWageType As String = "", _
        Optional ByVal v_lngEventsDetailID As Integer = 0, _
        Optional ByVal v_strProjectCode As String = "", _
        Optional ByVal v_strStatus As String = "") As Integer

        ' The preview branch handles only EDIT with a nonzero ID and the three quick-add modes;
        ' every other mode, or an EDIT with ID 0, drops through to the record-based code below.
        If Program.Sys.Configuration.PreviewNewScreens = "Y" Then

            Dim activityToShowID As Integer = 0
            Dim newActivityType As Object = Nothing
            Dim useNewDefaults As Boolean = False

            ' At most one of activityToShowID and newActivityType ends up set, and that decides
            ' which openScreen call below runs.
            Select Case v_strStartMode

                Case "EDIT"
                    activityToShowID = v_lngActivityID
                Case "ADD_APPT"
                    ' Anonymous objects are passed to openScreen as the new record's initial
                    ' values, so each property name here becomes a field name on the screen.
                    newActivityType = New With {
                        .ActivityType = Program.Sys.Configuration.ActivityType
                    }
                Case "ADD_TASK"
                    newActivityType = New With {
                        .ActivityType = Program.Sys.Configuration.ActivityTaskType
                    }
                Case "ADD_EMAIL_SENT"
                    ' We are using regular date/time for this (from original call)
                    useNewDefaults = True
                    ' Quick add takes its description from v_strDescription and also passes the
                    ' project code; the normal path uses the e-mail subject and body instead.
                    If Program.QuickAdd Then
                        newActivityType = New With {
                            .ActivityType = Program.Sys.Configuration.DefaultEMailOut,
                            .ContactID = v_lngContactID,
                            .StartDateTime = WinAPIUtilities.DPS_Date(vbNullString, "SHORT") & " " & WinAPIUtilities.DPS_TimeValue(Now()),
                            .AssociateID = v_lngAssociateID,
                            .ProjectCode = v_strProjectCode,
                            .Description = Left(v_strDescription, 254),
                            .IsEmail = "Y",
                            .DocumentID = v_lngDocumentID,
                            .FollowUp_ActivityID = v_lngFollowup_ActivityID
                        }
                    Else
                        ' The description is cut to 254 characters to match the limit used for
                        ' Description everywhere else in this function.
                        newActivityType = New With {
                            .ActivityType = Program.Sys.Configuration.DefaultEMailOut,
                            .ContactID = v_lngContactID,
                            .StartDateTime = WinAPIUtilities.DPS_Date(vbNullString, "SHORT") & " " & WinAPIUtilities.DPS_TimeValue(Now()),
                            .AssociateID = v_lngAssociateID,
                            .Description = Left(v_strEMailSubject, 254),
                            .Notes = v_strEMailBody,
                            .IsEmail = "Y",
                            .DocumentID = v_lngDocumentID,
                            .FollowUp_ActivityID = v_lngFollowup_ActivityID
                        }
                    End If
            End Select

            ' Editing only needs the ID; the screen loads the record itself, and that same ID is
            ' returned to the caller.
            If activityToShowID <> 0 Then
                ' Show an activity
                ResultsFrameworkInterfaceControl.openScreen(_mainForm, "activity.html", Convert.ToString(activityToShowID), False, Nothing, False)
                ' Assigning the function name sets the return value, so Exit Function returns this
                ' ID.
                LoadActivityRecord = activityToShowID
                Exit Function
            End If

            ' An add returns 0 because the record is created inside the screen, so no ID exists
            ' yet at this point.
            If newActivityType IsNot Nothing Then
                ' Add something

                If Not IsNothing(v_varValue) Then
                    ' for a date/time use 
                    newActivityType = New With {
                        .ActivityType = newActivityType.ActivityType,
                        .StartDateTime = CDate(v_varValue).ToString("s")
                    }
                End If

                ' When v_varValue is supplied, the object built above is replaced by one holding
                ' only ActivityType and StartDateTime, formatted with "s" as the sortable
                ' yyyy-MM-ddTHH:mm:ss pattern. This drops the e-mail fields set for
                ' ADD_EMAIL_SENT.
                ResultsFrameworkInterfaceControl.openScreen(_mainForm, "activity.html", Nothing, True, newActivityType, useNewDefaults)

                LoadActivityRecord = 0
                Exit Function
            End If

        End If

        ' VB names are case-insensitive, so StrMessage here and strMessage below are the same
        ' variable, later used in the access-denied message.
        Dim StrMessage As String
        ' DefFields collects the field defaults handed to SWMainForm in the add modes.
        Dim DefFields As TorviLin.DefFields
        Dim strSql As String
        Dim strSet As CommonDBLayer.Arrayset
        Dim strDefsSet As CommonDBLayer.Arrayset
        Dim strDefsSet2 As CommonDBLayer.Arrayset
        ' lngNewActivityID is filled only when useDefaults is True and is then the return value
        ' after a successful INSERT.
        Dim lngNewActivityID As Integer
        Dim Valid As Boolean
        ' Block is set by Security.ValidUser and later makes the form view-only and hides Add in
        ' edit mode.
        Dim Block As Boolean
        Dim dtmActivityYearMonthStartDate As Date
        Dim dtmActivityYearMonthDueDate As Date
        Dim strDueDate As String
        Dim dtmActivityYearMonthCompletedDate As Date
        Dim intYear As Short
        Dim intMonth As Short
        Dim intDay As Short
        Dim strActivityType As String
        Dim strMessage2 As String
        Dim dtmDefaultStartDate As Date
        Dim strDefaultStartTime As String
        Dim dblDefaultDurationTotal As Double
        Dim useDefaults As Boolean

        strMessage = ""
        ' Each local is reset here so that later checks such as strSql > "" and strMessage2 > ""
        ' see only what this call built.
        DefFields = New TorviLin.DefFields
        strActivityType = ""
        strSet = Nothing
        strDueDate = ""
        strDefsSet = Nothing
        strDefsSet2 = Nothing
        Valid = False
        strSql = ""
        strMessage2 = ""
        useDefaults = False

        ' With a category code but no associate, the associate is looked up from the project whose
        ' Code matches. v_lngAssociateID is ByVal, so this changes only the value used by this
        ' call. An empty result set leaves it at 0.
        If v_strContactCategoryCode <> "" Then
            If v_lngAssociateID = 0 Then
                If isMKAssociates = False Then
                    strSql = "SELECT AssociateID FROM Results_Projects WHERE Code = " & WinAPIUtilities.SQLString(v_strContactCategoryCode)
                    If CommonDB.OpenArraySet(strSql, strSet) = True Then
                        If strSet.IsEmptySet = False Then
                            v_lngAssociateID = strSet.Fields("AssociateID").Value
                        End If
                    End If
                    ' strSql is cleared because a non-empty strSql later means a statement is to
                    ' be executed.
                    strSql = ""
                End If
            End If
        End If

        ' Add and edit modes need the scheduling right, while search modes and the defaults-based
        ' Case Else skip the check. Any mode not listed here is taken as an activity type code.
        Select Case v_strStartMode
            Case "ADD_APPT", "INSERT_APPT", "INSERT_ACTIVITY", "ADD_EMAIL_SENT", "INSERT_EMAIL_OUT", "INSERT_DOC_LTR_OUT", "ADD_EMAIL_IN"
                Valid = Security.ValidUser("&Schedule an Appointment / Activity", Block)
                StrMessage = "Add an Appointment/Activity."
            Case "ADD_TASK", "INSERT_TASK"
                Valid = Security.ValidUser("&Schedule an Appointment / Activity", Block)
                StrMessage = "Add a Task."
            Case "EDIT", "EDIT_RECURRENCE", "CHANGE_COMPLETE", "CHANGE_PRIORITY", "CHANGE_ASSIGNEDTO", "EDIT_DESC", "EDIT_RECURDESC", "CHANGE_RECURRENCE_COMPLETE", "CHANGE_RECURRENCE_PRIORITY", "CHANGE_REMOVEASTASK", "CHANGE_RECURRENCE_REMOVEASTASK"
                Valid = Security.ValidUser("&Schedule an Appointment / Activity", Block)
                StrMessage = "Edit an Appointment/Activity."
            Case "DELETE", "DELETE_RECURRENCE"
                ' Delete is stricter than add or edit: the user must pass ValidUser and also not
                ' be blocked. In the other modes a blocked user is still let through and only gets
                ' a view-only form.
                If Security.ValidUser("&Schedule an Appointment / Activity", Block) = True Then Valid = Not Block
                StrMessage = "Delete an Appointment/Activity."
            Case "SEARCH", "ADVSEARCH", "ADD_DESC"
                Valid = True
            Case Else
                Valid = True
                ' Here the start mode itself is the activity type code, so for example a mode of
                ' "CALL" loads the defaults of type CALL and inserts an activity of that type
                ' directly.
                strActivityType = v_strStartMode
                GetDefaultsForActivities(strActivityType, strSet)
                useDefaults = True
                'FOR DEFAULT START DATE
                If v_dtmStartDate <> #12:00:00 AM# Then
                    strSet.Fields("DefaultStartDate").Value = WinAPIUtilities.DPS_Date(v_dtmStartDate, "SHORT")
                    ' A date whose time formats as 12:00AM is treated as date-only, so the type's
                    ' default start time is kept rather than being set to midnight.
                    If WinAPIUtilities.DPS_AMPM(WinAPIUtilities.DPS_TimeValue(v_dtmStartDate), "AM/PM") <> "12:00AM" Then
                        strSet.Fields("DefaultStartTime").Value = WinAPIUtilities.DPS_AMPM(WinAPIUtilities.DPS_TimeValue(v_dtmStartDate), "AM/PM")
                    End If
                End If
                ' The text from CharacterCheck is tested for length, and v_varValue itself is then
                ' stored as the default description.
                If Len(CharacterCheck(v_varValue)) > 0 Then
                    strSet.Fields("DefaultDescription").Value = v_varValue
                End If
                ' The three values are copied out of the defaults row before the call and written
                ' back afterwards, so any change DetermineActivityDateTimeValues makes to them
                ' reaches the INSERT.
                dtmDefaultStartDate = strSet.Fields("DefaultStartDate").Value
                strDefaultStartTime = strSet.Fields("DefaultStartTime").Value
                dblDefaultDurationTotal = strSet.Fields("Defaultdurationtotal").Value
                ' The routine fills the start, due and completed date/times, the due-time string
                ' and intYear, intMonth and intDay. The INSERT stores these three numbers in
                ' DurationDays, DurationHours and DurationMinutes.
                DetermineActivityDateTimeValues(dtmDefaultStartDate, _
                    strDefaultStartTime, _
                    dblDefaultDurationTotal, _
                    dtmActivityYearMonthStartDate, _
                    dtmActivityYearMonthDueDate, _
                    strDueDate, _
                    dtmActivityYearMonthCompletedDate, _
                    intYear, _
                    intMonth, _
                    intDay)

                strSet.Fields("Defaultdurationtotal").Value = dblDefaultDurationTotal
                strSet.Fields("DefaultStartTime").Value = strDefaultStartTime
                strSet.Fields("DefaultStartDate").Value = dtmDefaultStartDate
        End Select

        ' On denial Exit Function returns without assigning a value, so the caller receives 0.
        If Not Valid Then
            MsgBox("You do not have Access Rights to " & StrMessage & vbCrLf & vbCrLf & "Contact your System Administrator.", MsgBoxStyle.OkOnly, "No Access Rights")
            Exit Function
        End If

        ' For the INSERT modes the activity type comes from the caller's v_strDefaultActivityType
        ' if it is non-blank, else the configured task type for INSERT_TASK, else the configured
        ' activity type.
        If v_strStartMode = "INSERT_APPT" OrElse v_strStartMode = "INSERT_ACTIVITY" OrElse v_strStartMode = "INSERT_TASK" Then
            If Len(Trim(v_strDefaultActivityType)) > 0 Then
                strActivityType = v_strDefaultActivityType
            Else
                If v_strStartMode = "INSERT_TASK" Then
                    strActivityType = Program.Sys.Configuration.ActivityTaskType
                Else
                    strActivityType = Program.Sys.Configuration.ActivityType
                End If
            End If
            GetDefaultsForActivities(strActivityType, strSet)
            useDefaults = True
            ' These flags decide where the record appears: INSERT_APPT forces it into the calendar
            ' and INSERT_TASK onto the task pad, whatever the type's defaults say.
            If v_strStartMode = "INSERT_APPT" Then strSet.Fields("DefaultShowInCalendar").Value = "Y"
            If v_strStartMode = "INSERT_TASK" Then strSet.Fields("DefaultShowInTaskPad").Value = "Y"
            ' v_varValue is applied first and v_strDescription second, so when both are given the
            ' description wins. Both are cut to 254 characters.
            If Len(v_varValue) > 0 Then
                strSet.Fields("DefaultDescription").Value = Left(v_varValue, 254)
            End If
            If Len(v_strDescription) > 0 Then
                strSet.Fields("DefaultDescription").Value = Left(v_strDescription, 254)
            End If
            ' A duration of 0 means none was passed, so the type's default duration stays.
            If v_lngDuration <> 0 Then
                strSet.Fields("DefaultDurationTotal").Value = v_lngDuration
            End If
            If Len(Trim(v_strAllDay)) > 0 Then
                strSet.Fields("DefaultAllDayActivity").Value = v_strAllDay
            End If
            If v_dtmStartDate <> #12:00:00 AM# Then
                strSet.Fields("DefaultStartDate").Value = WinAPIUtilities.DPS_Date(v_dtmStartDate, "SHORT")
                If WinAPIUtilities.DPS_AMPM(WinAPIUtilities.DPS_TimeValue(v_dtmStartDate), "AM/PM") <> "12:00AM" Then
                    strSet.Fields("DefaultStartTime").Value = WinAPIUtilities.DPS_AMPM(WinAPIUtilities.DPS_TimeValue(v_dtmStartDate), "AM/PM")
                End If
                ' A type whose DefaultStartTimeCode is not "F" accepts v_strStartTimeIfNotFixed,
                ' which replaces the time taken from v_dtmStartDate. This happens only when a
                ' start date was passed at all.
                If strSet.Fields("DefaultStartTimeCode").Value <> "F" And Len(v_strStartTimeIfNotFixed) > 0 Then
                    strSet.Fields("DefaultStartTime").Value = WinAPIUtilities.DPS_AMPM(WinAPIUtilities.DPS_TimeValue(v_strStartTimeIfNotFixed), "AM/PM")
                End If
            End If
            ' v_strProductCode is declared As Object, so this comparison and assignment use
            ' late-bound conversion.
            If v_strProductCode <> "" Then
                strSet.Fields("DefaultProductCode").Value = v_strProductCode
            End If
            dtmDefaultStartDate = strSet.Fields("DefaultStartDate").Value
            strDefaultStartTime = strSet.Fields("DefaultStartTime").Value
            dblDefaultDurationTotal = strSet.Fields("Defaultdurationtotal").Value
            ' This recomputes the date values from the row after all overrides, so it has to stay
            ' below the start date, start time and duration assignments above.
            DetermineActivityDateTimeValues(dtmDefaultStartDate, _
                    strDefaultStartTime, _
                    dblDefaultDurationTotal, _
                    dtmActivityYearMonthStartDate, _
                    dtmActivityYearMonthDueDate, _
                    strDueDate, _
                    dtmActivityYearMonthCompletedDate, _
                    intYear, _
                    intMonth, _
                    intDay)

            strSet.Fields("Defaultdurationtotal").Value = dblDefaultDurationTotal
            strSet.Fields("DefaultStartTime").Value = strDefaultStartTime
            strSet.Fields("DefaultStartDate").Value = dtmDefaultStartDate
        End If
        ' Letters use the configured letter-out type and e-mails the e-mail-out type, and a
        ' non-blank v_strDefaultActivityType overrides both.
        If v_strStartMode = "INSERT_EMAIL_OUT" OrElse v_strStartMode = "INSERT_DOC_LTR_OUT" Then
            If v_strStartMode = "INSERT_DOC_LTR_OUT" Then
                strActivityType = Program.Sys.Configuration.DefaultLetterOut
            End If
            If v_strStartMode = "INSERT_EMAIL_OUT" OrElse v_strStartMode = "ADD_EMAIL_SENT" Then
                strActivityType = Program.Sys.Configuration.DefaultEMailOut
            End If
            If Len(Trim(v_strDefaultActivityType)) > 0 Then
                strActivityType = v_strDefaultActivityType
            End If
            GetDefaultsForActivities(strActivityType, strSet)
            useDefaults = True
            ' The e-mail subject always replaces the type's default description here, even when it
            ' is empty.
            strSet.Fields("DefaultDescription").Value = Left(v_strEMailSubject, 254)
            'FOR DEFAULT START DATE
            If v_dtmStartDate <> #12:00:00 AM# Then
                strSet.Fields("DefaultStartDate").Value = WinAPIUtilities.DPS_Date(v_dtmStartDate, "SHORT")
                If WinAPIUtilities.DPS_AMPM(WinAPIUtilities.DPS_TimeValue(v_dtmStartDate), "AM/PM") <> "12:00AM" Then
                    strSet.Fields("DefaultStartTime").Value = WinAPIUtilities.DPS_AMPM(WinAPIUtilities.DPS_TimeValue(v_dtmStartDate), "AM/PM")
                End If
            End If
            dtmDefaultStartDate = strSet.Fields("DefaultStartDate").Value
            strDefaultStartTime = strSet.Fields("DefaultStartTime").Value
            dblDefaultDurationTotal = strSet.Fields("Defaultdurationtotal").Value
            DetermineActivityDateTimeValues(dtmDefaultStartDate, _
                    strDefaultStartTime, _
                    dblDefaultDurationTotal, _
                    dtmActivityYearMonthStartDate, _
                    dtmActivityYearMonthDueDate, _
                    strDueDate, _
                    dtmActivityYearMonthCompletedDate, _
                    intYear, _
                    intMonth, _
                    intDay)

            strSet.Fields("Defaultdurationtotal").Value = dblDefaultDurationTotal
            strSet.Fields("DefaultStartTime").Value = strDefaultStartTime
            strSet.Fields("DefaultStartDate").Value = dtmDefaultStartDate
        End If
        ' The overrides below are shared by every defaults-based insert, that is the INSERT_*
        ' modes and the Case Else activity-type mode.
        If useDefaults Then
            ' The new ID is taken from the SeqNumbers table before the statement is built, and it
            ' becomes the return value once the INSERT succeeds.
            lngNewActivityID = NewSeqID(CommonDB, "Results_Activities", "ActivityID", "SeqNumbers", "Results_Activities", True)
            If Len(Trim(v_strAlarmIsSet)) > 0 Then strSet.Fields("DefaultAlarmIsSet").Value = v_strAlarmIsSet
            If Len(Trim(v_strImportance)) > 0 Then strSet.Fields("DefaultPriority").Value = v_strImportance
            If Len(Trim(v_strCompleted)) > 0 Then strSet.Fields("DefaultCompleted").Value = v_strCompleted
            ' Bill quantity is overridden only when the type is billable by default and the caller
            ' passed a value other than the -9999 default.
            If strSet.Fields("DefaultBillable").Value = "Y" And v_dblBillQuantity <> -9999 Then
                strSet.Fields("DefaultBillQuantity").Value = v_dblBillQuantity
            End If
            If Len(Trim(v_strPrivate)) > 0 Then strSet.Fields("DefaultPrivate").Value = v_strPrivate
            ' Any value other than "Y", such as "" or "y", is stored as "N", so the PRIVATE column
            ' holds only Y or N.
            If strSet.Fields("DefaultPrivate").Value <> "Y" Then strSet.Fields("DefaultPrivate").Value = "N"
            ' The token {unassigned_owner} stores an empty AssignedTo; a blank v_strUserID keeps
            ' the type's default assignee.
            If Len(Trim(v_strUserID)) > 0 Then strSet.Fields("DefaultAssignedTo").Value = IIf(v_strUserID = "{unassigned_owner}", "", v_strUserID)
            If Len(Trim(v_strEMailBody)) > 0 Then strSet.Fields("DefaultNotes").Value = v_strEMailBody
            ' Only a positive document ID replaces the DocumentID value already in the defaults
            ' row.
            If v_lngDocumentID > 0 Then strSet.Fields("DocumentID").Value = v_lngDocumentID
            ' The project code serves as the category code only when no contact category code was
            ' passed, which is also the case that skipped the associate lookup above.
            If v_strContactCategoryCode = "" Then v_strContactCategoryCode = v_strProjectCode
            If v_strProductCode <> "" Then strSet.Fields("DefaultProductCode").Value = v_strProductCode

            ' Column mapping worth knowing: StartDateTime takes dtmActivityYearMonthStartDate,
            ' EndDate the due date, EndTime strDueDate, and EndDateTime the completed date.
            ' AddedBy is v_strAddedBy when non-blank, else the current user, and UpdatedBy is
            ' always the current user. Numeric fields such as DefaultBillQuantity are concatenated
            ' unquoted, so they must hold numbers.
            strSql = "INSERT INTO Results_Activities (ACTIVITYID, " & _
                    "ACTIVITYTYPE, ActivityGroup, DESCRIPTION, ContactID, AssociateID, Notes, PRIORITY, COMPLETED, SHOWINCALENDAR, BillableActivity, ASSIGNEDTO, PRIVATE, AlarmIsSet, AllDayActivity, " & _
                    "StartDate, StartTime, StartDateTime, EndDate, EndTime, EndDateTime, DurationDays, DurationHours, DurationMinutes, DurationTotal, AddedBy, AddedOn, UpdatedBy, UpdatedOn, ShowInTaskPad, " & _
                    "BillQuantity, ProductCode, OverrideProductPrice, BillUnitPrice, ShowLinkedInfo, ColorInCalendar, " & _
                    " CategoryCode, DocumentID, EventID, Followup_ActivityID, AlarmRemindBefore, QBI_WageType, EventsDetailID, ActivityStatus ) " & _
                    "VALUES (" & lngNewActivityID & ", " & _
                    WinAPIUtilities.SQLString(strActivityType) & ", " & _
                    WinAPIUtilities.SQLString(strSet.Fields("ActivityGroup").Value) & ", " & _
                    WinAPIUtilities.SQLString(Left(strSet.Fields("DefaultDescription").Value, 254)) & ", " & _
                    CStr(v_lngContactID) & ", " & CStr(v_lngAssociateID) & ", " & WinAPIUtilities.SQLString(strSet.Fields("DefaultNotes").Value) & ", " & WinAPIUtilities.SQLString(strSet.Fields("DefaultPriority").Value) & ", " & _
                    WinAPIUtilities.SQLString(strSet.Fields("DefaultCompleted").Value) & ", " & WinAPIUtilities.SQLString(strSet.Fields("DefaultShowInCalendar").Value) & ", " & WinAPIUtilities.SQLString(strSet.Fields("DefaultBillable").Value) & ", " & WinAPIUtilities.SQLString(strSet.Fields("DefaultAssignedTo").Value) & ", " & WinAPIUtilities.SQLString(strSet.Fields("DefaultPrivate").Value) & ", " & WinAPIUtilities.SQLString(strSet.Fields("DefaultAlarmIsSet").Value) & ", " & _
                    WinAPIUtilities.SQLString(strSet.Fields("DefaultAllDayActivity").Value) & ", " & SQLDate(Program.Sys.DB_Type, strSet.Fields("DefaultStartDate").Value, Nothing) & ", " & WinAPIUtilities.SQLString(strSet.Fields("DefaultStartTime").Value) & ", " & SQLDate(Program.Sys.DB_Type, dtmActivityYearMonthStartDate, dtmActivityYearMonthStartDate) & ", " & SQLDate(Program.Sys.DB_Type, dtmActivityYearMonthDueDate, Nothing) & _
                    ", '" & strDueDate & "', " & SQLDate(Program.Sys.DB_Type, dtmActivityYearMonthCompletedDate, dtmActivityYearMonthCompletedDate) & ", " & CStr(intYear) & ", " & CStr(intMonth) & ", " & CStr(intDay) & ", " & strSet.Fields("Defaultdurationtotal").Value & ", " & _
                    WinAPIUtilities.SQLString(IIf(Len(Trim(v_strAddedBy)) > 0, v_strAddedBy, Security.ProperUserID)) & ", " & SQLDate(Program.Sys.DB_Type, Now(), Now()) & ", " & WinAPIUtilities.SQLString(Security.ProperUserID) & ", " & SQLDate(Program.Sys.DB_Type, Now(), Now()) & ", '" & _
                    strSet.Fields("DefaultShowInTaskPad").Value & "', " & strSet.Fields("DefaultBillQuantity").Value & ", " & WinAPIUtilities.SQLString(strSet.Fields("DefaultProductCode").Value) & ", '" & strSet.Fields("DefaultOverrideProductPrice").Value & "', " & strSet.Fields("DefaultBillUnitPrice").Value & ", '" & strSet.Fields("DefaultShowLinkedInfo").Value & _
                    "', " & strSet.Fields("DefaultColorInCalendar").Value & ", " & WinAPIUtilities.SQLString(v_strContactCategoryCode) & ", " & _
                    strSet.Fields("DocumentID").Value & ", " & v_lngEventID & ", " & v_lngFollowup_ActivityID & ", " & v_lngRemindMinutesBefore & ", " & WinAPIUtilities.SQLString(v_strQBWageType) & ", " & v_lngEventsDetailID & "," & WinAPIUtilities.SQLString(v_strStatus) & " )"

        End If

        ' Single-row edits also set RecurrenceID to 0, detaching the activity from its series,
        ' while the RECUR variants below update every row with RecurrenceID equal to
        ' v_lngActivityID and leave the link in place.
        If v_strStartMode = "EDIT_DESC" Or v_strStartMode = "ADD_DESC" Then strSql = "UPDATE Results_Activities SET Description = '" & ApostropheConvert(Left(v_varValue, 254)) & "', RecurrenceID = 0, UpdatedBy = '" & ApostropheConvert(Security.ProperUserID) & "', UpdatedOn = " & SQLDate(Program.Sys.DB_Type, Now(), Now()) & " WHERE ActivityID = " & v_lngActivityID
        If v_strStartMode = "EDIT_RECURDESC" Then strSql = "UPDATE Results_Activities SET Description = '" & ApostropheConvert(Left(v_varValue, 254)) & "', UpdatedBy = '" & ApostropheConvert(Security.ProperUserID) & "', UpdatedOn = " & SQLDate(Program.Sys.DB_Type, Now(), Now()) & " WHERE RecurrenceID = " & v_lngActivityID
        ' Appending "" turns a Nothing v_varValue into an empty string before ApostropheConvert is
        ' applied.
        If v_strStartMode = "CHANGE_COMPLETE" Then strSql = "UPDATE Results_Activities SET Completed = '" & ApostropheConvert(v_varValue & "") & "', RecurrenceID = 0," & _
               " UpdatedBy = '" & ApostropheConvert(Security.ProperUserID) & "'," & _
               " UpdatedOn = " & SQLDate(Program.Sys.DB_Type, Now(), Now()) & _
               " WHERE ActivityID = " & v_lngActivityID
        If v_strStartMode = "CHANGE_RECURRENCE_COMPLETE" Then strSql = "UPDATE Results_Activities SET Completed = '" & ApostropheConvert(v_varValue & "") & "'," & _
               " UpdatedBy = '" & ApostropheConvert(Security.ProperUserID) & "'," & _
               " UpdatedOn = " & SQLDate(Program.Sys.DB_Type, Now(), Now()) & _
               " WHERE RecurrenceID = " & v_lngActivityID
        If v_strStartMode = "CHANGE_PRIORITY" Then strSql = "UPDATE Results_Activities SET Priority = '" & ApostropheConvert(v_varValue & "") & "', RecurrenceID = 0," & _
               " UpdatedBy = '" & ApostropheConvert(Security.ProperUserID) & "'," & _
               " UpdatedOn = " & SQLDate(Program.Sys.DB_Type, Now(), Now()) & _
               " WHERE ActivityID = " & v_lngActivityID
        If v_strStartMode = "CHANGE_RECURRENCE_PRIORITY" Then strSql = "UPDATE Results_Activities SET Priority = '" & ApostropheConvert(v_varValue & "") & "'," & _
               " UpdatedBy = '" & ApostropheConvert(Security.ProperUserID) & "'," & _
               " UpdatedOn = " & SQLDate(Program.Sys.DB_Type, Now(), Now()) & _
               " WHERE RecurrenceID = " & v_lngActivityID
        ' Besides building the AssignedTo UPDATE, this case may immediately change the activity's
        ' ProductCode. That side update runs before the main statement, which executes only at the
        ' data-access step below.
        If v_strStartMode = "CHANGE_ASSIGNEDTO" Then
            strSql = "UPDATE Results_Activities SET AssignedTo = '" & ApostropheConvert(v_varValue & "") & "', RecurrenceID = 0," & _
                   " UpdatedBy = '" & ApostropheConvert(Security.ProperUserID) & "'," & _
                   " UpdatedOn = " & SQLDate(Program.Sys.DB_Type, Now(), Now()) & _
                   " WHERE ActivityID = " & v_lngActivityID
            'AFTER CHANGING ASSIGNED TO, UPDATE PRODUCT CODE FOR THE TIME RECORD ENTERED WITH THE PRIOR ASSIGNED TO

            strMessage2 = "Select ActivityType, BillableActivity, ProductCode from Results_Activities WHERE ActivityID = " & v_lngActivityID
            If CommonDB.OpenArraySet(strMessage2, strDefsSet) Then
                If Not strDefsSet.IsEmptySet Then
                    ' The product code is taken from the new assignee only when the activity is
                    ' billable, its type has DefaultOverridePriceWithUser set to "Y", and the new
                    ' assignee is non-blank.
                    If strDefsSet.Fields("BillableActivity").Value = "Y" Then
                        strMessage2 = "Select DefaultOverridePriceWithUser from Lookup_ActivityTypes where CODE = " & WinAPIUtilities.SQLString(strDefsSet.Fields("ActivityType").value)
                        If CommonDB.OpenArraySet(strMessage2, strDefsSet2) Then
                            If Not strDefsSet2.IsEmptySet Then
                                If NullB(strDefsSet2.Fields("DefaultOverridePriceWithUser").Value) = "Y" _
                                    And Len(Trim(v_varValue)) > 0 Then
                                    strMessage2 = "Select TSDEFAULTPRODUCTCODE from SecUsers where UserID = " & WinAPIUtilities.SQLString(v_varValue)
                                    ' strDefsSet2 is reused for the user lookup, replacing the
                                    ' activity-type row that was read just before.
                                    If CommonDB.OpenArraySet(strMessage2, strDefsSet2) Then
                                        If Not strDefsSet2.IsEmptySet Then
                                            If Len(Trim(NullB(strDefsSet2.Fields("TSDEFAULTPRODUCTCODE").Value))) > 0 Then
                                                strMessage2 = "UPDATE Results_Activities SET ProductCode = '" & ApostropheConvert(NullB(strDefsSet2.Fields("TSDEFAULTPRODUCTCODE").Value)) & "' WHERE ActivityID = " & v_lngActivityID
                                                CommonDB.ExecuteSQL(strMessage2)
                                            Else
                                                ' With a blank timesheet product code the user is
                                                ' warned, but the AssignedTo change still goes
                                                ' ahead.
                                                MsgBox("A user-specific Billing Rate has been requested for the current Assigned To but there is no Default Product Code specified " & _
                                                       "on the Timesheet tab of the User record.  Please specify a Default Product Code or select the proper Billing code from the Billable Tab.", _
                                                       vbExclamation, "User-specific Product Code requested.")
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
            ' strMessage2 is cleared because a non-empty value is run as a second statement after
            ' strSql, which would otherwise re-execute the last query built here.
            strMessage2 = ""
        End If
        If v_strStartMode = "DELETE" Then strSql = "DELETE FROM Results_Activities WHERE ActivityID = " & v_lngActivityID
        ' Deleting a series removes its activities first, and its Results_Recurrences row is then
        ' deleted only if that first delete succeeds.
        If v_strStartMode = "DELETE_RECURRENCE" And v_lngActivityID > 0 Then
            strSql = "DELETE FROM Results_Activities WHERE RecurrenceID = " & v_lngActivityID
            strMessage2 = "DELETE FROM Results_Recurrences WHERE RecurrenceID = " & v_lngActivityID
        End If
        If v_strStartMode = "CHANGE_REMOVEASTASK" Then strSql = "UPDATE Results_Activities SET ShowInTaskPad = 'N'," & _
           " RecurrenceID = 0," & _
           " UpdatedBy = '" & ApostropheConvert(Security.ProperUserID) & "'," & _
           " UpdatedOn = " & SQLDate(Program.Sys.DB_Type, Now(), Now()) & _
           " WHERE ActivityID = " & v_lngActivityID
        If v_strStartMode = "CHANGE_RECURRENCE_REMOVEASTASK" Then strSql = "UPDATE Results_Activities SET ShowInTaskPad = 'N'," & _
           " UpdatedBy = '" & ApostropheConvert(Security.ProperUserID) & "'," & _
           " UpdatedOn = " & SQLDate(Program.Sys.DB_Type, Now(), Now()) & _
           " WHERE RecurrenceID = " & v_lngActivityID

        'DO DATA ACCESS
        If strSql > "" Then

            ' The result is the new ID for defaults-based inserts and the caller's ID for updates
            ' and deletes; 0 means the main statement failed.
            If CommonDB.ExecuteSQL(strSql) = True Then
                If strMessage2 > "" Then CommonDB.ExecuteSQL(strMessage2)
                LoadActivityRecord = IIf(useDefaults, lngNewActivityID, v_lngActivityID)
            Else
                LoadActivityRecord = 0
            End If

        Else

            ' The form path is reached when no SQL was built: the ADD_* modes, EDIT,
            ' EDIT_RECURRENCE, SEARCH and ADVSEARCH, including preview-mode calls that fell
            ' through.
            Using Form As New SWMainForm
                With Form
                    .CommonDB = CommonDB
                    .RefCommonDB = RefCommonDB
                    .ViewOnly = Block
                    .TableNumber = SwapTableNumbers(G_con_intTableActivities)

                    Select Case v_strStartMode

                        Case "ADD_APPT" _
                                , "ADD_TASK" _
                                , "ADD_EMAIL_SENT" _
                                , "ADD_EMAIL_IN"

                            ' Each add mode seeds the form with its own activity type, and the
                            ' e-mail modes also seed the contact, start date/time, subject, body,
                            ' associate and document.
                            Select Case v_strStartMode
                                Case "ADD_APPT"
                                    DefFields.Add("ACTIVITYTYPE", Program.Sys.Configuration.ActivityType, "")
                                Case "ADD_TASK"
                                    DefFields.Add("ACTIVITYTYPE", Program.Sys.Configuration.ActivityTaskType, "")
                                Case "ADD_EMAIL_IN"
                                    DefFields.Add("CONTACTID", v_lngContactID, "")
                                    DefFields.Add("ACTIVITYTYPE", Program.Sys.Configuration.DefaultEMailIn, "")
                                    DefFields.Add("STARTDATE", WinAPIUtilities.DPS_Date(v_dtmStartDate, "SHORT"), "")
                                    DefFields.Add("STARTTIME", WinAPIUtilities.DPS_AMPM(WinAPIUtilities.DPS_TimeValue(v_dtmStartDate), "AM/PM"), "")
                                    DefFields.Add("STARTDATETIME", CStr(v_dtmStartDate) + " " + WinAPIUtilities.DPS_TimeValue(v_dtmStartDate), "")
                                    DefFields.Add("DESCRIPTION", Left(v_strEMailSubject, 254), "")
                                    DefFields.Add("NOTES", v_strEMailBody, "")
                                    DefFields.Add("ASSOCIATEID", v_lngAssociateID, "")
                                    DefFields.Add("ISEMAIL", "Y", "")
                                    DefFields.Add("DOCUMENTID", v_lngDocumentID, "")
                                Case "ADD_EMAIL_SENT"
                                    DefFields.Add("CONTACTID", v_lngContactID, "")
                                    DefFields.Add("ACTIVITYTYPE", Program.Sys.Configuration.DefaultEMailOut, "")
                                    ' Quick add stamps the e-mail with the current time and the
                                    ' caller's description and project code, while the normal path
                                    ' uses v_dtmStartDate and the subject and body.
                                    If Program.QuickAdd Then
                                        DefFields.Add("STARTDATE", WinAPIUtilities.DPS_Date(vbNullString, "SHORT"), "")
                                        DefFields.Add("STARTTIME", WinAPIUtilities.DPS_AMPM(WinAPIUtilities.DPS_TimeValue(Now), "AM/PM"), "")
                                        DefFields.Add("STARTDATETIME", CStr(WinAPIUtilities.DPS_Date(vbNullString, "SHORT")) + " " + WinAPIUtilities.DPS_TimeValue(Now), "")
                                        DefFields.Add("ASSOCIATEID", v_lngAssociateID, "")
                                        DefFields.Add("PROJECTCODE", v_strProjectCode, "")
                                        DefFields.Add("DESCRIPTION", Left(v_strDescription, 254), "")
                                    Else
                                        DefFields.Add("STARTDATE", WinAPIUtilities.DPS_Date(v_dtmStartDate, "SHORT"), "")
                                        DefFields.Add("STARTTIME", WinAPIUtilities.DPS_AMPM(WinAPIUtilities.DPS_TimeValue(v_dtmStartDate), "AM/PM"), "")
                                        DefFields.Add("STARTDATETIME", CStr(v_dtmStartDate) + " " + WinAPIUtilities.DPS_TimeValue(v_dtmStartDate), "")
                                        DefFields.Add("DESCRIPTION", Left(v_strEMailSubject, 254), "")
                                        DefFields.Add("NOTES", v_strEMailBody, "")
                                        DefFields.Add("CONTACTID", v_lngContactID, "")
                                        DefFields.Add("ASSOCIATEID", v_lngAssociateID, "")
                                    End If
                                    DefFields.Add("ISEMAIL", "Y", "")
                                    DefFields.Add("DOCUMENTID", v_lngDocumentID, "")
                                Case Else
                                    DefFields.Add("ACTIVITYTYPE", " ", "")
                            End Select


                            ' These defaults are common to all four add modes. Flags start as 0
                            ' except SHOWINCALENDAR, and the duration comes from the configured
                            ' spinner value through Val, which yields 0 for non-numeric text.
                            DefFields.Add("PRIORITY", "N", "")
                            DefFields.Add("COMPLETED", 0, "")
                            DefFields.Add("SHOWINCALENDAR", 1, "")
                            DefFields.Add("CATEGORYCODE", v_strProjectCode, "")
                            DefFields.Add("SHOWINTASKPAD", 0, "")
                            DefFields.Add("SHOWLINKEDINFO", 0, "")
                            DefFields.Add("COLORINCALENDAR", 0, "")
                            DefFields.Add("OVERRIDEPRODUCTPRICE", 0, "")
                            DefFields.Add("BILLUNITPRICE", 0, "")
                            DefFields.Add("ASSIGNEDTO", IIf(v_strUserID = "{unassigned_owner}", "", v_strUserID), "")
                            DefFields.Add("PRIVATE", 0, "")
                            DefFields.Add("DURATIONTOTAL", Val(Program.Sys.Configuration.ActivityDurationSpinner), "")
                            ' When v_varValue is present it is read as the start date/time for any
                            ' of the four add modes; when it is Nothing, only ADD_APPT is given a
                            ' start built from DPS_Date(vbNullString) and Now.
                            If IsNothing(v_varValue) Then
                                If v_strStartMode = "ADD_APPT" Then
                                    DefFields.Add("STARTDATE", WinAPIUtilities.DPS_Date(vbNullString, "SHORT"), "")
                                    DefFields.Add("STARTTIME", WinAPIUtilities.DPS_AMPM(WinAPIUtilities.DPS_TimeValue(Now), "AM/PM"), "")
                                    DefFields.Add("STARTDATETIME", CStr(WinAPIUtilities.DPS_Date(vbNullString, "SHORT")) + " " + WinAPIUtilities.DPS_TimeValue(Now), "")
                                End If
                            Else
                                DefFields.Add("STARTDATE", WinAPIUtilities.DPS_Date(v_varValue, "SHORT"), "")
                                DefFields.Add("STARTTIME", WinAPIUtilities.DPS_AMPM(WinAPIUtilities.DPS_TimeValue(v_varValue), "AM/PM"), "")
                                DefFields.Add("STARTDATETIME", CStr(WinAPIUtilities.DPS_Date(v_varValue, "SHORT")) + " " + WinAPIUtilities.DPS_TimeValue(v_varValue), "")
                            End If
                            ' These settings open the form directly in add mode on a single record
                            ' with Delete hidden, and Block still makes it view-only.
                            Form.NewDefaults = DefFields
                            Form.FormOnly = True
                            Form.ForceAddInFormOnly = True
                            Form.ViewOnly = Block
                            Form.HideDelete = True
                            Form.Default2New = True
                            Form.Text = "Add Activity"
                            Form.NewCaption = Form.Text


                        Case "EDIT" _
                            , "EDIT_RECURRENCE"

                            .FormOnly = True
                            .ForceAddInFormOnly = True
                            .ViewOnly = Block
                            .HideAdd = Block
                            .HideDelete = True
                            ' The record is found both by SysRowID and by a WhereClause on
                            ' ActivityID, and EditRecurrence is set only for EDIT_RECURRENCE.
                            .SysRowID = v_lngActivityID
                            .WhereClause = "ActivityID = " & v_lngActivityID
                            .EditRecurrence = (v_strStartMode = "EDIT_RECURRENCE")


                        Case "SEARCH"
                            .Default2Search = True

                        Case "ADVSEARCH"
                            .Default2AdvSearch = True
                            .Default2AdvSearchName = v_strAdvSearchName

                    End Select

                    ' All properties are set before Init, and ShowDialog blocks until the user
                    ' closes the form, after which the Using block disposes it.
                    .Init()
                    .ShowDialog()

                End With

            End Using

            ' For form modes the result is read from the module-level G_lngCalendarActivityID once
            ' the dialog has closed, not from any value computed in this function.
            LoadActivityRecord = G_lngCalendarActivityID

        End If

    End Function

End Module
