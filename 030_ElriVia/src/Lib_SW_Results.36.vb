' Validates and normalizes an activity record, held as a field collection, before it is saved.
' Called for one edited column, ValidateActivities fills defaults and reformats the affected
' fields. Called with V_blnCheckAll, it also runs the required-field and date-range checks and
' builds the start and end date-times from date, time and duration minutes, with an optional
' appointment conflict check. It then compares the record with the stored row to clear associate
' links and trigger follow-up activities. Failures return False with the message in
' Sys.m_strErrors; warnings leave a message but still return True.
Option Strict Off
Option Explicit On

Imports System.Web
Imports System.Web.UI
Imports System.Xml.XPath
Imports System.Xml.Xsl
Imports CommonDBLayer
Imports CommonSystem
Imports Crystal = CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports devBiz.Net.Mail
Imports devBiz.Net.Mail.Imap
Imports System.Configuration

Partial Module Lib_SW_Results

#Region " Validations "

	''' <summary>
	''' Fields of R_objSW are rewritten in place and flagged Changed so the caller persists them.
	''' The first failed check returns False; a True result can still carry a warning message from
	''' an allowed conflict or a long date span.
	''' </summary>
	Private Function ValidateActivities(ByRef Sys As clsSystem, ByRef R_objSW As Object, ByVal V_blnCheckAll As Boolean, _
								V_strColumnName As String, V_strActivity As String) As Boolean
		Dim L_strSQL As String = ""
		Dim L_FindHres As New Arrayset
        Dim L_bln2Days As Boolean
        Dim L_strStoredCompleted As String = ""

        ' Cleared first so that a message left after a True return can only be a warning from this
        ' call.
        Sys.m_strErrors = ""
        ValidateActivities = True
        ' New records get defaults only when both the description and the configured default
        ' activity type are empty.
        If V_strActivity = "ADD" And (R_objSW("Description").Value.Length = 0 And CC(Sys.Value("CFG_ACTIVITY_TYPE")).Length = 0) Then
            DefaultActivities(Sys, R_objSW)
        End If
        If V_strActivity = "ADD" And V_strColumnName = "ACTIVITYTYPE" And Not V_blnCheckAll Then
            'Default only when switched to another Activity
            DefaultActivities(Sys, R_objSW, True)
            'Format the duration field
            FormatActivityDuration(R_objSW, R_objSW("DurationTotal").Value)
            ' Set End Date/Time
            SynchDateTimeFlds(R_objSW, "STARTDATE")
            ' A billable activity with no product code takes its activity type as the code, which
            ' lets the Bill To check below pass.
            If R_objSW("BillableActivity").Value = "Y" And Len(Trim(R_objSW("ActivityType").Value)) > 0 And Len(Trim(R_objSW("ProductCode").Value)) <= 0 Then
                R_objSW("ProductCode").Value = R_objSW("ActivityType").Value : R_objSW("ProductCode").Changed = True
            End If
        End If

        ' Runs on every call, whatever column was edited.
        SynchDateTimeFlds(R_objSW, "DURATIONDAYS")

        ' Times are rewritten into AM/PM form only when that column was edited or on a full check.
        If V_blnCheckAll Or V_strColumnName = "STARTTIME" Then
            R_objSW("StartTime").Value = SOLROTIA_AMPM(R_objSW("StartTime").Value, "tt") : R_objSW("StartTime").Changed = True
        End If
        If V_blnCheckAll Or V_strColumnName = "ENDTIME" Then
            R_objSW("EndTime").Value = SOLROTIA_AMPM(R_objSW("EndTime").Value, "tt") : R_objSW("EndTime").Changed = True
        End If

        If V_blnCheckAll Or V_strColumnName = "CONTACTID" Then
            'Task handling: add to task pad
            If R_objSW("ActivityType").Value = CC(Sys.Value("CFG_ACTIVITY_TASK_TYPE")) Or R_objSW("ActivityType").Value = "TASK" Then
                ' With no contact (ContactID 0 or less) the flag is forced to "Y"; otherwise the
                ' current value is written back unchanged.
                R_objSW("ShowInTaskPad").Value = IIf(R_objSW("ContactID").Value > 0, R_objSW("ShowInTaskPad").Value, "Y") : R_objSW("ShowInTaskPad").Changed = True
            Else
                R_objSW("ShowInCalendar").Value = IIf(R_objSW("ContactID").Value > 0, R_objSW("ShowInCalendar").Value, "Y") : R_objSW("ShowInCalendar").Changed = True
            End If
        End If

        ' Checks run in order and stop at the first failure, so a billable record with no product
        ' code and a negative duration reports only the Bill To error.
        If V_blnCheckAll Then
            If R_objSW("BillableActivity").Value = "Y" And (Len(Trim(R_objSW("ProductCode").Value)) <= 0) Then
                Sys.m_strErrors = "The Bill To field cannot be left empty for Billable Activities." : Return False
            ElseIf R_objSW("DurationTotal").Value < 0 Then
                Sys.m_strErrors = "The Duration cannot be a negative number. <br> Please enter a Duration value of Zero or greater." : Return False
            ElseIf R_objSW("DurationTotal").Value > 0 And (IsEmptyDate(R_objSW("StartDate").Value) _
                    Or Len(Trim(R_objSW("StartTime").Value)) < 5) Then
                ' A start time shorter than five characters counts as missing.
                Sys.m_strErrors = "A Duration has been specified while the Date or Time is invalid. <br>" & _
                                "Please enter a Duration value of Zero or enter a valid Date & Time for this activity." : Return False
            ElseIf Len(Trim(R_objSW("StartTime").Value)) >= 5 And R_objSW("StartTime").Value <> "12:00AM" And IsEmptyDate(R_objSW("StartDate").Value) Then
                Sys.m_strErrors = "A Time has been specified while the Date is empty. <br>Please enter a Date for this activity or erase the contents of the Time field." : Return False
            ElseIf R_objSW("Description").Value.Length = 0 Then
                Sys.m_strErrors = "Please enter a description." : Return False
            End If
            ' Saving a completed activity switches its alarm off.
            If R_objSW("Completed").Value = "Y" Then
                If R_objSW("AlarmIsSet").Value = "Y" Then
                    R_objSW("AlarmIsSet").Value = "N" : R_objSW("AlarmIsSet").Changed = True
                End If
            End If
            If IsEmptyDate(R_objSW("StartDate").Value) Then
                ' An empty start date blanks both date-times and skips all later date handling.
                R_objSW("StartDateTime").Value = SOLROTIA_Date(, "EMPTY")
                R_objSW("EndDateTime").Value = SOLROTIA_Date(, "EMPTY")
            Else
                Select Case Sys.DBType
                    ' Both listed database types allow start dates from 1/1/1900 to 12/31/2100;
                    ' any other type gets no range check.
                    Case CommonSystem.clsSystem.DBTypeType.A400 : If (R_objSW("StartDate").Value > DateValue("12/31/2100")) Or (R_objSW("StartDate").Value < DateValue("1/1/1900")) Then Sys.m_strErrors = "Invalid Start Date! <br><br> " : Return False
                    Case CommonSystem.clsSystem.DBTypeType.SQLSERVER : If (R_objSW("StartDate").Value > DateValue("12/31/2100")) Or (R_objSW("StartDate").Value < DateValue("1/1/1900")) Then Sys.m_strErrors = "Invalid Start Date! <br><br> " : Return False
                End Select
                If Len(Trim(R_objSW("StartTime").Value)) < 5 Then
                    ' With no usable time, the end equals the start date and the duration is
                    ' ignored.
                    R_objSW("StartDateTime").Value = R_objSW("StartDate").Value
                    R_objSW("EndDateTime").Value = R_objSW("StartDateTime").Value
                Else
                    R_objSW("StartDateTime").Value = CDate(Format(R_objSW("StartDate").Value, "Short Date") & " " & Format(R_objSW("StartTime").Value, "Short Time"))
                    If R_objSW("DurationTotal").Value > 0 Then
                        ' Duration is in minutes ("n"): a 9:00AM start with DurationTotal 90 ends
                        ' at 10:30AM.
                        R_objSW("EndDateTime").Value = DateAdd("n", R_objSW("DurationTotal").Value, R_objSW("StartDateTime").Value)
                        If Sys.Value("CFG_Activity_CheckForConflicts") = "Y" Then
                            ' ActivityID and AssignedTo are passed along with the time range; an
                            ' allowed conflict sets the message but does not stop the save.
                            If ConflictAppt(Sys, R_objSW("StartDateTime").Value, R_objSW("EndDateTime").Value, R_objSW("ActivityID").Value, R_objSW("AssignedTo").Value) Then
                                If Sys.Value("CFG_Activity_AllowConflicts") = "Y" Then
                                    Sys.m_strErrors = "There is a conflict with this appointment! <br><br> " & _
                                        "Due to the Configuration settings in effect, you will be allowed to Save the record."
                                Else
                                    Sys.m_strErrors = "There is a conflict with this appointment! <br><br> " & _
                                        "Due to the Configuration settings in effect, you cannot save an Activity with a conflict."
                                    Return False
                                End If
                            End If
                        End If
                    Else
                        R_objSW("EndDateTime").Value = R_objSW("StartDateTime").Value
                    End If
                End If
            End If
        End If
        ' Set Enddate
        R_objSW("EndDate").Value = DateValue(R_objSW("EndDateTime").Value)
        R_objSW("EndTime").Value = SOLROTIA_AMPM(SOLROTIA_TimeValue(R_objSW("EndDateTime").Value), "tt")

        ' Despite its name, the flag means a span of more than 30 days; it only sets a warning and
        ' never fails validation.
        L_bln2Days = Math.Abs(DateDiff("d", R_objSW("StartDate").Value, R_objSW("EndDate").Value)) > 30
        If L_bln2Days Then Sys.m_strErrors = "There is a difference of greater than 30 days between the Start and End Dates!<br>Record was saved."

        If V_blnCheckAll Then
            '********* Handle the Associate FIELDS:
            L_strSQL = "SELECT ContactID, Completed FROM Results_Activities WHERE ActivityID = " & CLng(Val(R_objSW("ActivityID").Value))
            If Sys.objCommonDB.OpenArraySet(L_strSQL, L_FindHres) AndAlso Not L_FindHres.IsEmptySet Then
                L_strStoredCompleted = L_FindHres.DefField("Completed").Value(0)
                ' When the contact differs from the stored one, the associate, document and
                ' billed-invoice links are reset to 0.
                If L_FindHres.DefField("ContactID").Value(0) <> R_objSW("ContactID").Value Then
                    R_objSW("AssociateID").Value = 0 : R_objSW("AssociateID").Changed = True
                    R_objSW("DocumentID").Value = 0 : R_objSW("DocumentID").Changed = True
                    R_objSW("BilledInvoiceID").Value = 0 : R_objSW("BilledInvoiceID").Changed = True
                End If
                ' The reminder appears only when a billable activity changes from not completed to
                ' completed.
                If R_objSW("Completed").Value = "Y" AndAlso L_FindHres.DefField("Completed").Value(0) <> "Y" AndAlso R_objSW("BillableActivity").Value = "Y" Then
                    Sys.PopupMessage = "Please verify Hrs/Qty amount on the Billable/Audit tab!"
                End If
            End If

            ' L_strStoredCompleted stays empty when no stored row is found, so a record with no
            ' stored row that is saved as completed also triggers CheckAutoActivity.
            If R_objSW("Completed").Value = "Y" AndAlso L_strStoredCompleted <> "Y" Then
                CheckAutoActivity(Sys, R_objSW("ActivityID").Value, R_objSW("ActivityType").Value, R_objSW("Completed").Value = "Y", _
                 R_objSW("ContactID").Value, R_objSW("Notes").Value, R_objSW("CategoryCode").Value)
            End If
        End If

    End Function

#End Region

End Module
