' Keeps a record's start, end and duration fields in step after one of them is edited, and opens a
' modal event form for a contact. SynchDateTimeFlds picks a branch from the edited column name,
' ignoring case. For an end date or time it rebuilds EndDateTime, moves it forward when it falls
' before StartDateTime, fills an empty start from the end, and passes the minute span to
' FormatActivityDuration. Each recognised column ends with a call to ResetActivityTimes on the
' same record, and unknown names change nothing. TriggerAutoEvent reports whether the form says an
' event was triggered.
Option Strict Off
Option Explicit On

Partial Module SWResults

	Public Sub SynchDateTimeFlds(ByRef r_objSW As TorviLin.clsSW, ByVal v_strColumnName As String)
		'****************************************************************************************************
		'   Validate Date/Time fields
		'****************************************************************************************************
		Dim sglValue As Single
		
		'Handle overlapping date/Time elements
		Select Case UCase(v_strColumnName)
			Case "STARTDATE", "STARTTIME"
                ResetActivityTimes(r_objSW, Nothing)

            Case "ENDDATE", "ENDTIME"
                ' End fields are rebuilt only when EndDate's year is after 1900, but
                ' ResetActivityTimes still runs either way.
                If DateValue(r_objSW.Fields("EndDate").Value).Year > 1900 Then
                    ' Seeding EndDateTime with the date alone means that if the combine below
                    ' fails, it keeps midnight of EndDate, because errors only skip to the next
                    ' statement.
                    r_objSW.Fields("EndDateTime").Value = DateValue(r_objSW.Fields("EndDate").Value)

                    On Error Resume Next
                    r_objSW.Fields("EndDateTime").Value = CStr(DateValue(r_objSW.Fields("EndDateTime").Value)) + " " + WinAPIUtilities.DPS_TimeValue(r_objSW.Fields("EndTime").Value)
                    ' Whole hours from start to end; a negative value means the end lies before
                    ' the start.
                    sglValue = CShort(DateDiff(DateInterval.Hour, CDate(r_objSW.Fields("StartDateTime").Value), CDate(r_objSW.Fields("EndDateTime").Value), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1))
                    If sglValue < 0 Then
                        ' For example, a start of 14:00 and an end of 03:00 on the same day gives
                        ' -11, so the end moves forward 12 hours to 15:00; a start of 22:00 and an
                        ' end of 02:00 gives -20, so the end moves to 02:00 the next day.
                        If CDbl(System.Math.Abs(sglValue)) <= 12 Then

                            'Update fields
                            r_objSW.Fields("EndDateTime").Value = DateAdd(DateInterval.Hour, 12, CDate(r_objSW.Fields("EndDateTime").Value))
                            r_objSW.Fields("EndDate").Value = DateValue(r_objSW.Fields("EndDateTime").Value)
                            r_objSW.Fields("EndTime").Value = WinAPIUtilities.DPS_TimeValue(r_objSW.Fields("EndDateTime").Value)


                        Else
                            'If time diff negative and gt 12, assume next day needed
                            'Tidy up fields

                            'Update fields

                            r_objSW.Fields("EndDateTime").Value = DateAdd(DateInterval.Day, 1, CDate(r_objSW.Fields("EndDateTime").Value))
                            r_objSW.Fields("EndDate").Value = DateValue(r_objSW.Fields("EndDateTime").Value)
                            r_objSW.Fields("EndTime").Value = WinAPIUtilities.DPS_TimeValue(r_objSW.Fields("EndDateTime").Value)


                        End If

                    End If
                    On Error GoTo 0

                    r_objSW.Fields("EndDateTime").Changed = True
                    ' With no start date, the start is copied from the end, so the duration
                    ' computed below is zero minutes.
                    If SWUtilities.IsEmptyDate(r_objSW.Fields("StartDate").Value) Then
                        r_objSW.Fields("StartDateTime").Value = r_objSW.Fields("EndDateTime").Value
                        r_objSW.Fields("StartDateTime").Changed = True

                        r_objSW.Fields("StartDate").Value = DateValue(r_objSW.Fields("StartDateTime").Value)
                        r_objSW.Fields("StartDate").Changed = True

                        r_objSW.Fields("StartTime").Value = WinAPIUtilities.DPS_AMPM(r_objSW.Fields("StartDateTime").Value, "AM/PM")
                        r_objSW.Fields("StartTime").Changed = True

                    End If

                    FormatActivityDuration(r_objSW, CInt(DateDiff(DateInterval.Minute, CDate(r_objSW.Fields("StartDateTime").Value), CDate(r_objSW.Fields("EndDateTime").Value), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)))

                End If

                ResetActivityTimes(r_objSW, Nothing)

            Case "DURATIONDAYS", "DURATIONHOURS", "DURATIONMINUTES"
                ResetActivityTimes(r_objSW, Nothing)

            Case "DURATIONTOTAL"
                ' The stored total goes to FormatActivityDuration in the same form as the minute
                ' span computed in the end branch.
                FormatActivityDuration(r_objSW, CInt(r_objSW.Fields("Durationtotal").Value))

                ResetActivityTimes(r_objSW, Nothing)

        End Select
	End Sub

    ''' ----------------------------------------------------------------------------------------
    ''' <summary>
    ''' Calls an event form and prompts the user. Returns true if the event routed into a workflow/activity.
    ''' </summary>
    ''' ----------------------------------------------------------------------------------------
    Public Function TriggerAutoEvent(ByVal contactID As Integer, Optional ByVal categoryCode As String = "") As Boolean
        Dim result As Boolean = False
        ' The Using block disposes the form after the dialog closes, so EventTriggered is read
        ' while the form is still open.
        Using frm As New Results.EventForm
            With frm
                .ContactID = contactID
                .CategoryCode = categoryCode
                .ShowDialog()
                result = .EventTriggered
            End With
        End Using

        Return result

    End Function

End Module
