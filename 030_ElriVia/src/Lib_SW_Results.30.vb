' Keeps a record's start, end and duration fields consistent after one of them is edited, choosing
' what to recompute from the name of the edited column. Start edits move the end by the stored
' duration. End edits recompute the duration, unless the end falls before the start. Duration
' edits move the end. A date with a year of 1900 or earlier is treated as blank: the times are
' cleared and the duration is zeroed. Each derived field is written back with its Changed flag
' set.
Option Strict Off
Option Explicit On

Imports System.EnterpriseServices
Imports System.Web
Imports System.Data.SqlClient


Imports CommonDBLayer
Imports devBiz.Net.Mail
Imports devBiz.Net.Mail.Imap

Partial Module Lib_SW_Results

	''' <summary>
	''' R_objSW is late-bound and must expose named fields with Value and Changed members; column
	''' names outside the cases below change nothing.
	''' </summary>
	Public Sub SynchDateTimeFlds(ByRef R_objSW As Object, _
																 ByVal V_strColumnName As String)

		Select Case UCase(V_strColumnName)

			Case "STARTDATE", "STARTTIME"									'-- Start Date/Time

				' Years of 1900 or earlier mark an empty date, so the else branch clears the time
				' fields instead of combining them.
				If Year(DateValue(R_objSW("StartDate").Value)) > 1900 Then

					' The date-only value is stored first, so if combining it with the time fails
					' under Resume Next, StartDateTime stays at midnight of that date.
					R_objSW("StartDateTime").Value = DateValue(R_objSW("StartDate").Value)

					On Error Resume Next

					R_objSW("StartDateTime").Value = CDate(DateValue(R_objSW("StartDateTime").Value) & " " & _
																								 SOLROTIA_TimeValue(R_objSW("StartTime").Value))

					' Restores normal error handling so that later failures raise instead of being
					' skipped.
					On Error GoTo 0

					R_objSW("StartDateTime").Changed = True

					' StartTime is rewritten from the combined value, so it always matches
					' StartDateTime, including after a failed combine.
					R_objSW("StartTime").Value = _
						SOLROTIA_AMPM(SOLROTIA_TimeValue(R_objSW("StartDateTime").Value), "tt")

					R_objSW("StartTime").Changed = True

					' The end follows the start by DurationTotal minutes; for example, a 09:00
					' start with DurationTotal 90 gives an 10:30 end.
					R_objSW("EndDateTime").Value = DateAdd(DateInterval.Minute, _
																								 R_objSW("DurationTotal").Value, _
																								 R_objSW("StartDateTime").Value)
					R_objSW("EndDateTime").Changed = True

					R_objSW("EndDate").Value = DateValue(R_objSW("EndDateTime").Value)
					R_objSW("EndDate").Changed = True

					R_objSW("EndTime").Value = SOLROTIA_AMPM(SOLROTIA_TimeValue(R_objSW("EndDateTime").Value), _
																							"tt")
					R_objSW("EndTime").Changed = True

				Else

					R_objSW("StartDateTime").Value = DateValue(R_objSW("StartDate").Value)
					R_objSW("StartDateTime").Changed = True

					' Placeholder text for the time fields while the date is blank.
					R_objSW("StartTime").Value = "  :  "										'-- Prevent Date/Time Oddities
					R_objSW("StartTime").Changed = True									'-- Clear Year...

					R_objSW("EndDateTime").Value = R_objSW("StartDateTime").Value
					R_objSW("EndDateTime").Changed = True

					R_objSW("EndDate").Value = DateValue(R_objSW("EndDateTime").Value)
					R_objSW("EndDate").Changed = True

					R_objSW("EndTime").Value = "  :  "									  '-- Prevent Date/Time Oddities
					R_objSW("EndTime").Changed = True

					R_objSW("DurationTotal").Value = 0
					R_objSW("DurationTotal").Changed = True

					' Called after zeroing so that the duration's display fields follow the new
					' total.
					FormatActivityDuration(R_objSW, R_objSW("DurationTotal").Value)

				End If

			Case "ENDDATE", "ENDTIME"									'-- End Date/Time

				If Year(DateValue(R_objSW("EndDate").Value)) > 1900 Then

					R_objSW("EndDateTime").Value = DateValue(R_objSW("EndDate").Value)

					On Error Resume Next

					R_objSW("EndDateTime").Value = CDate(DateValue(R_objSW("EndDateTime").Value) & " " & _
																							 SOLROTIA_TimeValue(R_objSW("EndTime").Value))

					On Error GoTo 0

					R_objSW("EndDateTime").Changed = True

					'-- Activity Duration...
					If DateDiff("n", R_objSW("StartDateTime").Value, R_objSW("EndDateTime").Value) < 0 Then
						' An end before the start is rejected by putting the end back at start
						' plus the existing duration, which is left unchanged.
						R_objSW("EndDateTime").Value = DateAdd("n", R_objSW("DurationTotal").Value, R_objSW("StartDateTime").Value)
						R_objSW("EndDateTime").Changed = True
						R_objSW("EndDate").Value = DateValue(R_objSW("EndDateTime").Value)
						R_objSW("EndDate").Changed = True
						R_objSW("EndTime").Value = SOLROTIA_AMPM(SOLROTIA_TimeValue(R_objSW("EndDateTime").Value), "tt")
						R_objSW("EndTime").Changed = True
					Else
						' The duration is the minute gap; for example, 09:00 to 10:30 gives 90.
						R_objSW("DurationTotal").Value = DateDiff("n", R_objSW("StartDateTime").Value, R_objSW("EndDateTime").Value)
						R_objSW("DurationTotal").Changed = True
						FormatActivityDuration(R_objSW, R_objSW("DurationTotal").Value)
					End If

				Else

					' A blank end date clears the start time as well, resetting StartDateTime to
					' its date only.
					R_objSW("StartDateTime").Value = DateValue(R_objSW("StartDate").Value)
					R_objSW("StartDateTime").Changed = True

					R_objSW("StartTime").Value = "  :  "										'-- Prevent Date/Time Oddities
					R_objSW("StartTime").Changed = True									'-- Clear Year...

					R_objSW("EndDateTime").Value = R_objSW("StartDateTime").Value
					R_objSW("EndDateTime").Changed = True

					R_objSW("EndDate").Value = DateValue(R_objSW("EndDateTime").Value)
					R_objSW("EndDate").Changed = True

					R_objSW("EndTime").Value = "  :  "									  '-- Prevent Date/Time Oddities
					R_objSW("EndTime").Changed = True

					R_objSW("DurationTotal").Value = 0
					R_objSW("DurationTotal").Changed = True

					FormatActivityDuration(R_objSW, R_objSW("DurationTotal").Value)

				End If

			Case "DURATIONDAYS", "DURATIONHOURS", "DURATIONMINUTES"

				' The parts are folded into minutes; for example, 1 day, 2 hours and 5 minutes
				' gives 1440 + 120 + 5 = 1565.
				R_objSW("DurationTotal").Value = (R_objSW("DurationDays").Value * 1440) + _
																				 (R_objSW("DurationHours").Value * 60) + _
																					R_objSW("DurationMinutes").Value
				R_objSW("DurationTotal").Changed = True

				R_objSW("EndDateTime").Value = DateAdd("n", _
																							 R_objSW("DurationTotal").Value, _
																							 R_objSW("StartDateTime").Value)
				R_objSW("EndDateTime").Changed = True

				R_objSW("EndDate").Value = DateValue(R_objSW("EndDateTime").Value)
				R_objSW("EndDate").Changed = True

				R_objSW("EndTime").Value = SOLROTIA_AMPM(SOLROTIA_TimeValue(R_objSW("EndDateTime").Value), _
																						"tt")
				R_objSW("EndTime").Changed = True

			' An edited total only moves the end; the day, hour and minute parts are not
			' recomputed here.
			Case "DURATIONTOTAL"

				R_objSW("EndDateTime").Value = DateAdd("n", _
																							 R_objSW("DurationTotal").Value, _
																							 R_objSW("StartDateTime").Value)
				R_objSW("EndDateTime").Changed = True

				R_objSW("EndDate").Value = DateValue(R_objSW("EndDateTime").Value)
				R_objSW("EndDate").Changed = True

				R_objSW("EndTime").Value = SOLROTIA_AMPM(SOLROTIA_TimeValue(R_objSW("EndDateTime").Value), _
																						"tt")
				R_objSW("EndTime").Changed = True

		End Select

	End Sub

End Module
