' Checks and normalizes an activity record held in the screen-wizard field set before it is saved.
' It fills in derived fields, and it returns False with a message in Sys.m_strErrors when a rule
' fails. A call for one changed column only adjusts related fields. A full check (V_blnCheckAll)
' also runs the save rules, builds the start and end date-times, tests for schedule conflicts
' through ConflictAppt, and reads the stored row and the activity-type lookup to adjust links, the
' email flag, the bill quantity and the product code. Sys.m_strErrors is shared state: it carries
' fatal errors, non-fatal notices left while the result stays True, and the conflict list that
' ConflictAppt hands back.
Imports CommonSystem.clsSystem
Imports ScreenWizard.clsSW
Imports CDBN = CommonDBLayer
Imports system.data.SqlClient
Imports Telerik.Web.UI
Imports Newtonsoft.Json

Partial Public Module Lib_SW_Results

    ''' <summary>
    ''' V_blnCheckAll selects the full save-time check; otherwise V_strColumnName names the single
    ''' field that changed. V_strActivity "ADD" marks a new record, and table number 57 is used for
    ''' the email flag. A True result can still leave text in Sys.m_strErrors, for the bill-quantity
    ''' notice, an allowed conflict or the 30-day gap, so callers must not treat non-empty text as
    ''' failure.
    ''' </summary>
    Public Function ActivitiesValidInput(ByRef Sys As CommonSystem.clsSystem, _
                                         ByRef R_objSW As ScreenWizard.clsSW, _
                                           ByVal V_blnCheckAll As Boolean, _
                                                ByVal v_lngTableNumber As Long, _
                                                       ByVal V_strColumnName As String, _
                      ByVal V_strActivity As String) As Boolean

        Dim V_strSQL As String = ""
        Dim objArrayset As New CDBN.Arrayset     'collects current values from database
        Dim V_blnOpenSuccessful As Boolean
        ' Cleared first so that any text present on return was written during this call, here or
        ' by ConflictAppt.
        Sys.m_strErrors = ""
        ActivitiesValidInput = True
        If ((V_strActivity = "ADD") And (R_objSW.DefField("Description").Value.Length = 0) And Utility.CC(Sys.Value("CFG_ACTIVITY_TYPE")).Length = 0) Then
            ' this should really be moved to personalization engine...not here.
        End If

        'IF ADDING RECORD
        'STARTDATE
        If (V_strActivity = "ADD") And (V_strColumnName = "ACTIVITYTYPE") And (Not V_blnCheckAll) Then
            ' Runs only when a new record's activity type is changed interactively; full checks
            ' skip this block because V_blnCheckAll is False here.
            FormatActivityDuration(R_objSW, R_objSW.DefField("DurationTotal").Value)
            SynchDateTimeFlds(R_objSW, "STARTDATE")

            'Agreement code should default from Activity Type for Agreements
            If R_objSW.DefField("BillableActivity").Value = "Y" _
            And Len(Trim(R_objSW.DefField("ActivityType").Value)) > 0 _
            And Len(Trim(R_objSW.DefField("ProductCode").Value)) <= 0 Then
                ' The Bill To (ProductCode) defaults to the activity type code when the activity
                ' is billable and no code was entered. Changed marks the field for saving. The
                ' same default is applied again at the end of a full check.
                R_objSW.DefField("ProductCode").Value = R_objSW.DefField("ActivityType").Value
                R_objSW.DefField("ProductCode").Changed = True
            End If
        End If
        '***************************************************************

        SynchDateTimeFlds(R_objSW, "DURATIONDAYS")


        If V_blnCheckAll Or V_strColumnName = "STARTTIME" Then
            ' Normalizes the typed time to the AM/PM form with the "tt" pattern, on a full check
            ' or when this field was edited.
            R_objSW.DefField("StartTime").Value = SOLROTIA_AMPM(R_objSW.DefField("StartTime").Value, "tt")
            R_objSW.DefField("StartTime").Changed = True
        End If

        If V_blnCheckAll Or V_strColumnName = "ENDTIME" Then
            R_objSW.DefField("EndTime").Value = SOLROTIA_AMPM(R_objSW.DefField("EndTime").Value, "tt")
            R_objSW.DefField("EndTime").Changed = True
        End If

        'Changed to check/hide appropriate checkboxes per enhancement document - 30 August
        If V_blnCheckAll Or V_strColumnName = "CONTACTID" Then
            ' For task types, ShowInTaskPad is forced to "Y" when there is no contact, for example
            ' ContactID 0 with type TASK. With a contact it keeps its current value. Every other
            ' type applies the same rule to ShowInCalendar instead.
            If R_objSW.DefField("ActivityType").Value = Utility.CC(Sys.Value("CFG_ACTIVITY_TASK_TYPE")) Or R_objSW.DefField("ActivityType").Value = "TASK" Then
                R_objSW.DefField("ShowInTaskPad").Value = IIf(R_objSW.DefField("ContactID").Value > 0, R_objSW.DefField("ShowInTaskPad").Value, "Y")
                R_objSW.DefField("ShowInTaskPad").Changed = True
            Else
                R_objSW.DefField("ShowInCalendar").Value = IIf(R_objSW.DefField("ContactID").Value > 0, R_objSW.DefField("ShowInCalendar").Value, "Y")
                R_objSW.DefField("ShowInCalendar").Changed = True
            End If
        End If

        ' Filled only when a conflict is found, with one bracketed entry per conflicting activity.
        Dim ConflictInString As String
        If V_blnCheckAll Then

            'No empty Bill To for Billable Activities
            If R_objSW.DefField("BillableActivity").Value = "Y" _
                            And Len(Trim(R_objSW.DefField("ProductCode").Value)) <= 0 Then
                ' The save rules below run in order, and the first one that fails sets the message
                ' and exits, so later rules and derived fields are not processed.
                Sys.m_strErrors = "The Bill To field cannot be left empty for Billable Activities."
                ActivitiesValidInput = False
                Exit Function
            End If

            'No durations less than 0
            If R_objSW.DefField("DurationTotal").Value < 0 Then
                Sys.m_strErrors = _
                     "The Duration cannot be a negative number. " & _
                       "<br> Please enter a Duration value of Zero or greater."
                ' DurationTotal is in minutes; zero is allowed and means no end time is derived
                ' from it.
                ActivitiesValidInput = False
                Exit Function
            End If

            'No duration without corresponding date or time
            If (R_objSW.DefField("DurationTotal").Value > 0) And _
                   (Utility.IsEmptyDate(R_objSW.DefField("StartDate").Value) Or Len(Trim(R_objSW.DefField("StartTime").Value)) < 5) Then
                ' A positive duration needs both a date and a time of at least 5 characters. For
                ' example, a 4-character "9:30" with a duration of 60 fails here.
                Sys.m_strErrors = _
                  "A Duration has been specified while the Date or Time is invalid. " & _
                    "<br>Please enter a Duration value of Zero or enter a valid Date & Time for this activity."
                ActivitiesValidInput = False
                Exit Function
            End If

            'No Time without corresponding Date entry
            If ((Len(Trim(R_objSW.DefField("StartTime").Value)) >= 5) And (R_objSW.DefField("StartTime").Value <> "12:00AM")) _
                   And (Utility.IsEmptyDate(R_objSW.DefField("StartDate").Value)) Then
                ' "12:00AM" counts as no time entered, so it may stand without a date; any other
                ' time of 5 or more characters needs a start date.
                Sys.m_strErrors = _
                   "A Time has been specified while the Date is empty. " & _
                     "<br>Please enter a Date for this activity or erase the contents of the Time field."
                ActivitiesValidInput = False
                Exit Function
            End If

            If (R_objSW.DefField("BillableActivity").Value = "Y") AndAlso (R_objSW.DefField("BillQuantity").Value <> 0) Then
                ' BillQuantity is in hours and DurationTotal is in minutes, so the comparison
                ' divides by 60 and rounds to 2 places. For example, 90 minutes gives 1.5, and a
                ' quantity of 2 sets this notice. The notice does not fail the check, and a later
                ' message can overwrite it.
                If R_objSW.DefField("BillQuantity").Value <> Math.Round(R_objSW.DefField("Durationtotal").Value / 60, 2) Then
                    Sys.m_strErrors = _
                                       "  Please note that this Activity has " & R_objSW.DefField("BillQuantity").Value.ToString() & " Hours While the Duration Total is " _
                                         & Convert.ToString(Math.Round(R_objSW.DefField("durationTotal").Value / 60, 2)) & " Hours. Please make any needed changes on the Billable Tab."
                End If
            End If

            If R_objSW.DefField("Description").Value.Length = 0 Then
                ' This hard error replaces any bill-quantity notice set just above.
                Sys.m_strErrors = "Please enter a description."
                ActivitiesValidInput = False
                Exit Function
            End If

            'Changed on Nov 20th to reset alarm status based on completed status at save
            'Check box deletion verification needed at Review.


            If (R_objSW.DefField("Completed").Value = "Y") Then
                If (R_objSW.DefField("AlarmIsSet").Value = "Y") Then
                    ' A completed activity cannot keep an active alarm, so the alarm flag is
                    ' cleared on save.
                    R_objSW.DefField("AlarmIsSet").Value = "N"
                    R_objSW.DefField("AlarmIsSet").Changed = True
                End If
            End If

            Select Case (Sys.Customer)
                Case "ENDURE"
                    ' For this customer a status is required, except when ValroRix is set.
                    If Not Sys.objSecurity.ValroRix Then
                        ' For this customer a status is required, except when ValroRix is set.
                        If (R_objSW.DefField("ActivityStatus").Value.Length = 0) Then
                            Sys.m_strErrors = "Please set the status."
                            ActivitiesValidInput = False
                            Exit Function
                        End If
                    End If
            End Select


            'If there is a start date and a start time then check to see if end time is made up
            If Utility.IsEmptyDate(R_objSW.DefField("StartDate").Value) Then
                ' Without a start date, both date-times receive the empty date form from
                ' SOLROTIA_Date. The end date and time below are then derived from that value.
                R_objSW.DefField("StartDateTime").Value = SOLROTIA_Date(Nothing, "EMPTY")
                R_objSW.DefField("EndDateTime").Value = SOLROTIA_Date(Nothing, "EMPTY")
            Else

                ' Access and SQL Server both limit the start date to 1900 through 2100. Any other DBType
                ' skips the range check.
                Select Case Sys.DBType
                    Case DBTypeType.DBAccess
                        'date restriction currently disallows early 1900 dates (including invalid dateentries
                        If (R_objSW.DefField("StartDate").Value > DateValue("12/31/2100")) _
                                 Or (R_objSW.DefField("StartDate").Value < DateValue("1/1/1900")) Then
                            ' Example: a start date in 1899 or 2101 is rejected on these two
                            ' database types.
                            Sys.m_strErrors = "Invalid Start Date! <br><br> "
                            ActivitiesValidInput = False
                            Exit Function
                        End If
                    Case DBTypeType.DBSqlServer
                        'date restriction currently disallows early 1900 dates (including invalid dateentries
                        If (R_objSW.DefField("StartDate").Value > DateValue("12/31/2100")) _
                                 Or (R_objSW.DefField("StartDate").Value < DateValue("1/1/1900")) Then
                            Sys.m_strErrors = "Invalid Start Date! <br><br> "
                            ActivitiesValidInput = False
                            Exit Function
                        End If
                End Select
                If Utility.IsEmptyDate(R_objSW.Fields("StartDate").Value) Then
                    R_objSW.Fields("StartDateTime").Value = SOLROTIA_Date(Nothing, "EMPTY")
                    R_objSW.Fields("EndDateTime").Value = SOLROTIA_Date(Nothing, "EMPTY")
                Else
                    ' A time shorter than 5 characters is treated as absent, so the date alone
                    ' becomes the start and the end equals the start.
                    If Len(Trim(R_objSW.Fields("StartTime").Value)) < 5 Then
                        R_objSW.Fields("StartDateTime").Value = R_objSW.Fields("StartDate").Value
                        R_objSW.Fields("EndDateTime").Value = R_objSW.Fields("StartDateTime").Value
                    Else
                        ' Joins the short date and short time text and parses it back. For
                        ' example, a StartDate of 3 March with StartTime "09:30AM" gives 09:30 on
                        ' that day.
                        R_objSW.Fields("StartDateTime").Value = CDate(Format(R_objSW.Fields("StartDate").Value, "Short Date") & " " & Format(R_objSW.Fields("StartTime").Value, "Short Time"))
                        'if there is a duration then use it to set the end date/time
                        If R_objSW.Fields("Durationtotal").Value > 0 Then
                            ' The end is the start plus DurationTotal minutes, so 09:30 plus 90
                            ' gives 11:00. Conflicts are only checked when a positive duration
                            ' gives the activity a real time span.
                            R_objSW.Fields("EndDateTime").Value = DateAdd(DateInterval.Minute, R_objSW.Fields("Durationtotal").Value, R_objSW.Fields("StartDateTime").Value)
                            '************************************************
                            If Sys.Value("CFG_Activity_CheckForConflicts") = "Y" Then
                                ' Only for the ENDURE customer can this become True. It is passed
                                ' to ConflictAppt and decides whether an allowed conflict still
                                ' blocks the save.
                                Dim isCompleted As Boolean = False
                                If Sys.Customer = "ENDURE" Then
                                    'check only for completed activities
                                    '*******************************************************************************************************************************
                                    If Not IsNothing(R_objSW.Fields("Completed").value) Then
                                        If Not String.IsNullOrEmpty(R_objSW.Fields("Completed").Value.ToString()) Then
                                            If Object.Equals(R_objSW.Fields("Completed").Value, "Y") Then
                                                isCompleted = True
                                            End If
                                        End If
                                    End If
                                    '********************************************************************************************************************************
                                End If

                                ' On a conflict, Sys.m_strErrors is read as entries of
                                ' "id,start,end" separated by "|". The loop stops at Count-2 to
                                ' skip the empty piece after the final "|". For example,
                                ' "12,9:00,10:00|" gives " (Activity 12 : 9:00 - 10:00) ".
                                If ConflictAppt(Sys, R_objSW.Fields("StartDateTime").Value, R_objSW.Fields("EndDateTime").Value, R_objSW.Fields("ActivityID").Value, R_objSW.Fields("assignedto").Value, isCompleted) Then
                                    ConflictInString = String.Empty
                                    '***************************************************************************************
                                    Dim ActivityAndDate() As String = Sys.m_strErrors.Split("|")
                                    For i As Integer = 0 To ActivityAndDate.Count - 2
                                        Dim Conflict() As String = ActivityAndDate(i).Split(",")
                                        ConflictInString = ConflictInString + String.Format(" (Activity {0} : {1} - {2}) ", Conflict(0), Conflict(1), Conflict(2))
                                    Next
                                    ' With AllowConflicts "Y" the conflict is only reported and
                                    ' the save goes ahead. The exception is a completed ENDURE
                                    ' activity, which is still blocked. With any other setting, a
                                    ' conflict always blocks the save.
                                    If Sys.Value("CFG_Activity_AllowConflicts") = "Y" Then
                                        Sys.m_strErrors = "There is a conflict with this appointment.  Due to the Configuration settings in effect, you will be allowed to Save the record." & ConflictInString
                                        If Sys.Customer = "ENDURE" Then
                                            If isCompleted Then
                                                Sys.m_strErrors = "You cannot save this Activity due to a conflict with another completed Activity." & ConflictInString
                                                Return False
                                            End If
                                        End If
                                    Else
                                        Sys.m_strErrors = "There is a conflict with this appointment.  Due to the Configuration settings in effect, you cannot save an Activity with a conflict." & ConflictInString
                                        Return False
                                    End If
                                    '****************************************************************************************
                                End If
                            End If
                        Else
                            ' With zero duration, the end equals the start.
                            R_objSW.Fields("EndDateTime").Value = R_objSW.Fields("StartDateTime").Value
                            '************************************************

                        End If
                    End If
                End If

            End If
        End If


        'alert user if more than 30 days between start date and end date
        '------------------------------------------------------------------
        R_objSW.DefField("EndDate").Value = DateValue(R_objSW.DefField("EndDateTime").Value)
        ' The end date and time shown on screen are rebuilt from EndDateTime, which the full check
        ' just set. On a single-column call, the stored EndDateTime is used instead.
        R_objSW.DefField("EndTime").Value = SOLROTIA_AMPM(SOLROTIA_TimeValue(R_objSW.DefField("EndDateTime").Value), "tt")

        ' A gap of more than 30 days in either direction only leaves a notice, and the result
        ' stays True. This runs for single-column calls as well.
        If Math.Abs(DateDiff("d", R_objSW.DefField("StartDate").Value, R_objSW.DefField("EndDate").Value)) > 30 Then
            Sys.m_strErrors = _
                "There is a difference of greater than 30 days between the Start and End Dates!<br>Record was saved."

        End If

        '-----------------------------------------------------------------------------------------


        'is this the first save or subsequent saves
        'try to open the record to determine
        If V_blnCheckAll Then

            ' Val and CLng force the ID to a number before it is placed in the SQL. An empty or
            ' non-numeric ID becomes 0.
            V_strSQL = "SELECT ContactID, Completed FROM Results_Activities WHERE ActivityID = " & CLng(Val(R_objSW.DefField("ActivityID").Value))
            V_blnOpenSuccessful = Sys.ObjCommonDB.OpenArraySet(V_strSQL, objArrayset)

            If V_blnOpenSuccessful Then
                If Not objArrayset.IsEmptySet Then
                    'check for new/changed associations
                    If Not objArrayset.DefField("ContactID").Value = R_objSW.DefField("ContactID").Value Then
                        ' A change of contact against the stored row drops the associate, document
                        ' and billed-invoice links, because they belonged to the previous contact.
                        R_objSW.DefField("AssociateID").Value = 0
                        R_objSW.DefField("AssociateID").Changed = True
                        R_objSW.DefField("DocumentID").Value = 0
                        R_objSW.DefField("DocumentID").Changed = True
                        R_objSW.DefField("BilledInvoiceID").Value = 0
                        R_objSW.DefField("BilledInvoiceID").Changed = True
                    End If

                    If ((R_objSW.DefField("Completed").Value = "Y") _
                       AndAlso (Not objArrayset.DefField("Completed").Value = "Y") _
                       AndAlso (R_objSW.DefField("BillableActivity").Value = "Y")) Then
                        ' Shown only when a billable activity moves from not completed to
                        ' completed in this save.
                        Sys.PopupMessage = "Please verify Hrs/Qty amount on the Billable/Audit tab!"
                    End If

                End If
            End If

            ' Check auto results
            If R_objSW.DefField("Completed").Value = "Y" AndAlso Not objArrayset.DefField("Completed").Value = "Y" Then
                ' Automatic follow-up processing runs when the record is completed now but the
                ' stored value read above is not "Y".
                CheckAutoActivity(Sys, R_objSW.DefField("ActivityID").Value, R_objSW.DefField("ActivityType").Value, R_objSW.DefField("Completed").Value = "Y", R_objSW.DefField("ContactID").Value, R_objSW.DefField("Notes").Value, R_objSW.DefField("CategoryCode").Value)
            End If

            Dim objLuTypesArraySet As New CDBN.Arrayset 'lookups are base 0

            ' Looks up the activity group for the type code. sqlEncode is applied to the code
            ' because it is placed in a quoted literal.
            V_strSQL = "SELECT ActivityGroup, Description FROM Lookup_ActivityTypes" _
                                 & " WHERE Code = '" & ResultsCommon.sqlEncode(R_objSW.DefField("ActivityType").Value) & "'"

            If Sys.objCommonDB.OpenArraySet(V_strSQL, objLuTypesArraySet) Then
                If Not objLuTypesArraySet.IsEmptySet Then
                    R_objSW.DefField("ActivityGroup").Value = objLuTypesArraySet.DefField("ActivityGroup").Value
                    R_objSW.DefField("ActivityGroup").Changed = True
                End If
            End If

            ' Matches case-insensitively anywhere in the type code, so "Outbound E-Mail" and
            ' "email" both count. The lookup group is tested as well on the next line.
            Dim isEmail As Boolean = InStr(1, R_objSW.DefField("ActivityType").Value, "EMAIL", CompareMethod.Text) > 0 _
                  Or InStr(1, R_objSW.DefField("ActivityType").Value, "E-MAIL", CompareMethod.Text) > 0

            If isEmail Or InStr(1, UCase(objLuTypesArraySet.DefField("ActivityGroup").Value), "EMAIL", CompareMethod.Text) > 0 Then
                R_objSW.DefField("IsEmail").Value = "Y"
                R_objSW.DefField("IsEmail").Changed = True
            End If

            ' Table 57, when the global contact tab is 15 or the project tab is 2, always marks
            ' the activity as an email, whatever its type.
            If v_lngTableNumber = 57 And (g_intCurrentContactTab = 15 Or g_intCurrentProjectTab = 2) Then
                R_objSW.DefField("IsEmail").Value = "Y"
                R_objSW.DefField("IsEmail").Changed = True
            End If

            If ((R_objSW.DefField("Completed").Value = "Y") _
              AndAlso (R_objSW.DefField("BillableActivity").Value = "Y") _
                AndAlso (R_objSW.DefField("BillQuantity").Value = 0)) Then
                ' A completed billable activity with no quantity gets hours derived from minutes,
                ' so 45 minutes gives 0.75.
                R_objSW.DefField("BillQuantity").Value = Math.Round(R_objSW.DefField("DurationTotal").Value / 60, 2)
                R_objSW.DefField("BillQuantity").Changed = True
            End If
            '--------------------------------------------------------------------------
            If Trim(R_objSW.DefField("ProductCode").Value) = "0" Then
                ' A "0" Bill To is cleared first so that the default below replaces it with the
                ' activity type when the activity is billable.
                R_objSW.DefField("ProductCode").Value = ""
                R_objSW.DefField("ProductCode").Changed = True
            End If

            'Agreement code should default from Activity Type for Agreements
            If R_objSW.DefField("BillableActivity").Value = "Y" _
            And Len(Trim(R_objSW.DefField("ProductCode").Value)) <= 0 Then
                R_objSW.DefField("ProductCode").Value = R_objSW.DefField("ActivityType").Value
                R_objSW.DefField("ProductCode").Changed = True
            End If
        End If

    End Function

End Module
