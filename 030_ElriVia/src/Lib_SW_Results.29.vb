' Fills an activity record's start, end, duration and all-day fields, either from the calendar's
' session values or from the activity type's defaults in the first row of the activity-types
' arrayset. It then derives the combined start and end date-times, with the end computed from the
' start plus the duration in minutes. Every field it writes is also marked Changed.
Imports WebProject_Utilities
Imports System.Web
Imports CommonDBLayer

Imports VBP_ScreenTools
Partial Module Lib_SW_Results

	Private Sub SetDefaultActivityDateTime(ByRef Sys As CommonSystem.clsSystem,
		ByRef R_objSW As Object,
		ByRef V_arsActivityTypes As CommonDBLayer.Arrayset)

		' Left at the default Date value and used throughout as the marker for "no date set".
		Dim dtEmpty As Date

		'defect 1752.  
		If CBool(Sys.WebParent.Session("CalendarIsParent") And Sys.WebParent.Request.QueryString("Activity") = "NEW") Then
			' The end values copied from the session here are overwritten in the final step
			' whenever a start date is present, because the end is recomputed from start plus
			' duration.
			R_objSW("StartDateTime").Value = Sys.WebParent.Session("BeginDate")
			R_objSW("StartDateTime").Changed = True
			R_objSW("EndDateTime").Value = Sys.WebParent.Session("EndDate")
			R_objSW("EndDateTime").Changed = True

			If Sys.WebParent.Session("TaskActivityType") = "TASK" Then
				R_objSW("DurationTotal").Value = V_arsActivityTypes.DefField("DefaultDurationTotal").Value(0)
			Else
				' For non-task activities, a type default of zero or less falls back to the
				' configured spinner value, e.g. default 0 and setting "30" give 30; Val turns a
				' non-numeric setting into 0.
				R_objSW("DurationTotal").Value = IIf(V_arsActivityTypes.DefField("DefaultDurationTotal").Value(0) > 0,
																V_arsActivityTypes.DefField("DefaultDurationTotal").Value(0),
																Val(Sys.Value("CFG_ACTIVITY_DURATIONSPINNER")))
			End If

			R_objSW("DurationTotal").Changed = True

			R_objSW("StartDate").Value = Sys.WebParent.Session("BeginDate")
			R_objSW("StartDate").Changed = True
			R_objSW("StartTime").Value = Sys.WebParent.Session("BeginDate")
			R_objSW("StartTime").Changed = True
			R_objSW("EndDate").Value = Sys.WebParent.Session("EndDate")
			R_objSW("EndDate").Changed = True
			R_objSW("EndTime").Value = Sys.WebParent.Session("EndDate")
			R_objSW("EndTime").Changed = True
		Else
			' Start defaults are applied only when no "Message" value was posted, but the duration
			' and all-day defaults below are set either way.
			If IsNothing(UtilityWeb.GetCgiValue(Sys, "Message")) Then
				'Use the activity type's default start date and time unless its code is "C"
				If Len(V_arsActivityTypes.DefField("DefaultStartDateCode").Value(0)) > 0 _
					 And V_arsActivityTypes.DefField("DefaultStartDateCode").Value(0) <> "C" Then
					R_objSW("StartDate").Value = V_arsActivityTypes.DefField("DefaultStartDate").Value(0)
					R_objSW("StartDate").Changed = True
				End If

				If Len(V_arsActivityTypes.DefField("DefaultStartTimeCode").Value(0)) > 0 _
					 And V_arsActivityTypes.DefField("DefaultStartTimeCode").Value(0) <> "C" Then
					R_objSW("StartTime").Value = V_arsActivityTypes.DefField("DefaultStartTime").Value(0)
					R_objSW("StartTime").Changed = True
				End If

				'With code "C", use the activity type's defaults only when no start date is set yet
				If V_arsActivityTypes.DefField("DefaultStartDateCode").Value(0) = "C" _
					 And R_objSW("StartDate").Value = dtEmpty Then
					R_objSW("StartDate").Value = V_arsActivityTypes.DefField("DefaultStartDate").Value(0)
					R_objSW("StartDate").Changed = True
					R_objSW("StartTime").Value = V_arsActivityTypes.DefField("DefaultStartTime").Value(0)
					R_objSW("StartTime").Changed = True
				End If
			End If

			R_objSW("DurationTotal").Value = V_arsActivityTypes.DefField("DefaultDurationTotal").Value(0)
			R_objSW("DurationTotal").Changed = True
			R_objSW("AllDayActivity").Value = V_arsActivityTypes.DefField("DefaultAllDayActivity").Value(0)
			R_objSW("AllDayActivity").Changed = True
		End If

		' With no start date, every date, time and duration field is cleared so that no stale end
		' or duration survives.
		If R_objSW("StartDate").Value = dtEmpty Then
			R_objSW("StartDateTime").Value = dtEmpty  '21113
			R_objSW("StartDateTime").Changed = True
			R_objSW("EndDateTime").Value = dtEmpty '21113
			R_objSW("EndDateTime").Changed = True
			'clear duration
			R_objSW("DurationTotal").Value = 0
			R_objSW("DurationTotal").Changed = True
			R_objSW("StartDate").Value = dtEmpty '21113
			R_objSW("StartDate").Changed = True
			R_objSW("StartTime").Value = ""  '21113
			R_objSW("StartTime").Changed = True
			R_objSW("enddate").Value = dtEmpty  '21113
			R_objSW("enddate").Changed = True
			R_objSW("EndTime").Value = ""    '21113
			R_objSW("EndTime").Changed = True
		Else
			' For example, a start of 9:00 with DurationTotal 90 gives an end of 10:30 on the same
			' date; the date rolls forward when the minutes pass midnight.
			R_objSW("StartDateTime").Value = DateValue(R_objSW("StartDate").Value) & " " & Lib_SOLROTIA_Utilities.SOLROTIA_TimeValue(R_objSW("StartTime").Value)   '21113
			R_objSW("StartDateTime").Changed = True
			R_objSW("enddate").Value = Lib_SOLROTIA_Utilities.SOLROTIA_Date(DateAdd("n", R_objSW("DurationTotal").Value, R_objSW("StartDateTime").Value), "SHORT")
			R_objSW("enddate").Changed = True
			R_objSW("EndTime").Value = Lib_SOLROTIA_Utilities.SOLROTIA_AMPM(DateAdd("n", R_objSW("DurationTotal").Value, R_objSW("StartDateTime").Value), "tt") '21113
			R_objSW("EndTime").Changed = True
			' EndDateTime is rebuilt from the end date and time just derived, so it matches them.
			R_objSW("EndDateTime").Value = DateValue(R_objSW("enddate").Value) & " " & Lib_SOLROTIA_Utilities.SOLROTIA_TimeValue(R_objSW("EndTime").Value)  '21113
			R_objSW("EndDateTime").Changed = True
		End If

		' Receives the duration as it stands after clearing or defaulting, which is 0 when the
		' start date was empty.
		FormatActivityDuration(R_objSW, R_objSW("DurationTotal").Value)

	End Sub

End Module
