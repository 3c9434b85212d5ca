' Sets and keeps consistent the start, end, duration and all-day fields of an activity held in a
' clsSW screen object. SetDefaultActivityDateTime fills the start fields from calendar
' query-string values or from the activity type's defaults. It then derives the end fields from
' the start plus DurationTotal, which is counted in minutes. SynchDateTimeFlds recomputes the
' dependent fields after one column changes, and both routines pass the minute total to
' FormatActivityDuration to split it into day, hour and minute fields. Every write sets Changed =
' True next to Value, so the screen object sees each derived field as edited.
Option Strict Off
Option Explicit On

Imports System.Data.SqlTypes
Imports CommonDBLayer
Imports CommonSystem
Imports ScreenWizard

Partial Public Module Lib_SW_Results
  
#Region "Add Script"
  
  ' According to Table Number
  Public Sub SWAddScript(ByRef Sys As clsSystem, _
      ByVal v_lngTableNumber As Long, ByRef R_objSW As clsSW, ByRef r_strScript As String)

    ' Only table number 57 does anything here, by handing the script to RemoveLinkScript; any
    ' other number leaves r_strScript as it was.
    Select Case v_lngTableNumber

      Case 57
        RemoveLinkScript(Sys, v_lngTableNumber, R_objSW, r_strScript)

    End Select
  End Sub

#End Region
#Region " Setting Default Values For Contact Management Screens "

 
  ''' <summary>
  ''' Mobile callers skip both the query-string calendar values and the popup Message check, so only
  ''' the activity type defaults apply to them.
  ''' </summary>
  Private Sub SetDefaultActivityDateTime(ByRef Sys As CommonSystem.clsSystem, ByRef R_objSW As clsSW, ByRef V_arsActivityTypes As CommonDBLayer.Arrayset, Optional ByVal V_blnMobileCall As Boolean = False)
    ' Never assigned, so it holds the default Date value and serves as the "no date" marker in the
    ' comparisons below.
    Dim l_datEmpty As Date
    Dim l_datStart As Date
    
    If Not V_blnMobileCall Then
      ' Only a new activity opened from the calendar (CAL=Y) takes aDate, aTime and aOwner from
      ' the query string.
      If Sys.WebParent.Request.QueryString("Activity") = "NEW" Then
      
        If Sys.WebParent.Request.QueryString("CAL") = "Y" Then
        
          If Not IsNothing(Sys.WebParent.Request.QueryString("aDate")) Then
            ' An aDate that does not parse is ignored, leaving StartDate at whatever value it
            ' already had.
            If Date.TryParse(Sys.WebParent.Request.QueryString("aDate"), l_datStart) Then
              R_objSW.DefField("StartDateTime").Value = l_datStart
              R_objSW.DefField("StartDateTime").Changed = True
              
              R_objSW.DefField("StartDate").Value = l_datStart
              R_objSW.DefField("StartDate").Changed = True
              
            End If
          End If
          
          If Not IsNothing(Sys.WebParent.Request.QueryString("aTime")) Then
            ' The raw text is stored as it is; it only becomes a time when it is passed through
            ' SOLROTIA_TimeValue to build StartDateTime below.
            R_objSW.DefField("StartTime").Value = Sys.WebParent.Request.QueryString("aTime")
            R_objSW.DefField("StartTime").Changed = True
          End If
          
          If Not IsNothing(Sys.WebParent.Request.QueryString("aOwner")) Then
            R_objSW.DefField("AssignedTo").Value = Sys.WebParent.Request.QueryString("aOwner")
            R_objSW.DefField("AssignedTo").Changed = True
          End If
          
          ' Jumping here skips the activity type defaults, including DurationTotal and
          ' AllDayActivity, so the calendar path keeps the record's existing duration when it
          ' computes the end.
          GoTo LabelDefaultDateAssigned
        End If
      End If
    End If
    
    Dim l_strPopupMessage As String = String.Empty

    If Not V_blnMobileCall Then
        ' A non-empty Message value suppresses the date and time defaults only; the duration and
        ' all-day defaults further down are still applied.
        l_strPopupMessage = GetCgiValue(Sys, "Message")
    End If

    'DateTime field defaulting
    If String.IsNullOrEmpty(l_strPopupMessage) Then
    ' A non-empty code other than "C" means the type's fixed default always overwrites StartDate;
    ' code "C" is handled in the block below.
    If Len(V_arsActivityTypes.DefField("DefaultStartDateCode").Value(-1)) > 0 Then
      If V_arsActivityTypes.DefField("DefaultStartDateCode").Value(-1) <> "C" Then
        R_objSW.DefField("StartDate").Value = V_arsActivityTypes.DefField("DefaultStartDate").Value(-1)
        R_objSW.DefField("StartDate").Changed = True
      End If
    End If

    If Len(V_arsActivityTypes.DefField("DefaultStartTimeCode").Value(-1)) > 0 Then
      If V_arsActivityTypes.DefField("DefaultStartTimeCode").Value(-1) <> "C" Then
        R_objSW.DefField("StartTime").Value = V_arsActivityTypes.DefField("DefaultStartTime").Value(-1)
        R_objSW.DefField("StartTime").Changed = True
      End If
    End If

    ' Under code "C" the defaults only fill an empty StartDate, and then they set StartTime too,
    ' so a date the user already has keeps its time.
    If V_arsActivityTypes.DefField("DefaultStartDateCode").Value(-1) = "C" Then
      If R_objSW.DefField("StartDate").Value = l_datEmpty Then
        R_objSW.DefField("StartDate").Value = V_arsActivityTypes.DefField("DefaultStartDate").Value(-1)
        R_objSW.DefField("StartDate").Changed = True
        R_objSW.DefField("StartTime").Value = V_arsActivityTypes.DefField("DefaultStartTime").Value(-1)
        R_objSW.DefField("StartTime").Changed = True
      End If
    End If
    End If
    
    ' Reached on every path except the calendar one, so these type defaults overwrite any duration
    ' already on the record.
    R_objSW.DefField("DurationTotal").Value = V_arsActivityTypes.DefField("DefaultDurationTotal").Value(-1)
    R_objSW.DefField("DurationTotal").Changed = True
    
    R_objSW.DefField("AllDayActivity").Value = V_arsActivityTypes.DefField("DefaultAllDayActivity").Value(-1)
    R_objSW.DefField("AllDayActivity").Changed = True
    
LabelDefaultDateAssigned:
          
    ' With no start date, every derived field is cleared and the duration is zeroed, so no end is
    ' ever computed from the empty date.
    If R_objSW.DefField("StartDate").Value = l_datEmpty Then
      R_objSW.DefField("StartDateTime").Value = l_datEmpty
      R_objSW.DefField("StartDateTime").Changed = True
      R_objSW.DefField("EndDateTime").Value = l_datEmpty
      R_objSW.DefField("EndDateTime").Changed = True
      R_objSW.DefField("DurationTotal").Value = 0 ' 0 minutes
      R_objSW.DefField("DurationTotal").Changed = True
      
      R_objSW.DefField("StartDate").Value = l_datEmpty
      R_objSW.DefField("StartDate").Changed = True
      R_objSW.DefField("StartTime").Value = ""
      R_objSW.DefField("StartTime").Changed = True

      R_objSW.DefField("enddate").Value = l_datEmpty
      R_objSW.DefField("enddate").Changed = True
      R_objSW.DefField("EndTime").Value = ""
      R_objSW.DefField("EndTime").Changed = True

    Else
      ' For example, StartTime 09:30 with DurationTotal 90 gives an end of 11:00 on the same day,
      ' while 23:30 with 60 minutes rolls enddate to the next day.
      R_objSW.DefField("StartDateTime").Value = DateValue(R_objSW.DefField("StartDate").Value) & " " & SOLROTIA_TimeValue(R_objSW.DefField("StartTime").Value)
      R_objSW.DefField("StartDateTime").Changed = True
      ' The end is first formatted as a short date string and an AM/PM time, and EndDateTime is
      ' then rebuilt from those two strings, not taken straight from the DateAdd result.
      R_objSW.DefField("enddate").Value = SOLROTIA_Date(DateAdd("n", R_objSW.DefField("DurationTotal").Value, R_objSW.DefField("StartDateTime").Value), "SHORT")
      R_objSW.DefField("enddate").Changed = True
      R_objSW.DefField("EndTime").Value = SOLROTIA_AMPM(CStr(DateAdd("n", R_objSW.DefField("DurationTotal").Value, R_objSW.DefField("StartDateTime").Value)), "tt")
      R_objSW.DefField("EndTime").Changed = True
      R_objSW.DefField("EndDateTime").Value = DateValue(R_objSW.DefField("enddate").Value) & " " & SOLROTIA_TimeValue(R_objSW.DefField("EndTime").Value)
      R_objSW.DefField("EndDateTime").Changed = True
      
    End If

    ' Refreshes the day, hour and minute fields from the final total, which is 0 when the start
    ' date was empty.
    FormatActivityDuration(R_objSW, R_objSW.DefField("DurationTotal").Value)
  End Sub

  ''' <summary>
  ''' Called with the name of the column that just changed; the match ignores case, and any name not
  ''' listed leaves every field untouched.
  ''' </summary>
  Public Sub SynchDateTimeFlds(ByRef R_objSW As clsSW, ByVal V_strColumnName As String)
   

    Select Case UCase(V_strColumnName)
      Case "STARTDATE", "STARTTIME"
        ' Only a year after 1900 counts as a real date; anything else, such as the default Date,
        ' resets both ends to the placeholder "  :  " times with zero duration.
        If Year(R_objSW.DefField("StartDate").Value) > 1900 Then
            R_objSW.DefField("StartDateTime").Value = DateValue(R_objSW.DefField("StartDate").Value)
            
            ' If the time cannot be combined with the date, the error is swallowed and
            ' StartDateTime keeps the date-only value from the line above, which is midnight.
            On Error Resume Next
            R_objSW.DefField("StartDateTime").Value = CDate(DateValue(R_objSW.DefField("StartDateTime").Value) & " " & SOLROTIA_TimeValue(R_objSW.DefField("StartTime").Value))
            On Error GoTo 0
            R_objSW.DefField("StartDateTime").Changed = True
            
            ' Rewrites StartTime in the normalised AM/PM form taken from the combined value.
            R_objSW.DefField("StartTime").Value = SOLROTIA_AMPM(SOLROTIA_TimeValue(R_objSW.DefField("StartDateTime").Value), "tt")
            R_objSW.DefField("StartTime").Changed = True
            
            ' Changing the start keeps DurationTotal and moves the end by the same amount.
            R_objSW.DefField("EndDateTime").Value = DateAdd(DateInterval.Minute, CDbl(R_objSW.DefField("DurationTotal").Value), CDate(R_objSW.DefField("StartDateTime").Value))
            R_objSW.DefField("EndDateTime").Changed = True
            
            R_objSW.DefField("EndDate").Value = DateValue(R_objSW.DefField("EndDateTime").Value)
            R_objSW.DefField("EndDate").Changed = True
            
            R_objSW.DefField("EndTime").Value = SOLROTIA_AMPM(SOLROTIA_TimeValue(R_objSW.DefField("EndDateTime").Value), "tt")
            R_objSW.DefField("EndTime").Changed = True
            
        Else
            
            ' An invalid start date collapses the end onto the start date and sets the duration to
            ' zero.
            R_objSW.DefField("StartDateTime").Value = DateValue(R_objSW.DefField("StartDate").Value)
            R_objSW.DefField("StartDateTime").Changed = True
            
            R_objSW.DefField("StartTime").Value = "  :  "
            R_objSW.DefField("StartTime").Changed = True
            
            R_objSW.DefField("EndDateTime").Value = R_objSW.DefField("StartDateTime").Value
            R_objSW.DefField("EndDateTime").Changed = True
            
            R_objSW.DefField("EndDate").Value = DateValue(R_objSW.DefField("EndDateTime").Value)
            R_objSW.DefField("EndDate").Changed = True
            
            R_objSW.DefField("EndTime").Value = "  :  "
            R_objSW.DefField("EndTime").Changed = True
            
        R_objSW.DefField("DurationTotal").Value = 0
        R_objSW.DefField("DurationTotal").Changed = True
            
            FormatActivityDuration(R_objSW, R_objSW.DefField("DurationTotal").Value)
            
        End If
        
      Case "ENDDATE", "ENDTIME"
        If Year(R_objSW.DefField("EndDate").Value) > 1900 Then
            R_objSW.DefField("EndDateTime").Value = DateValue(R_objSW.DefField("EndDate").Value)
            
            On Error Resume Next
            ' The same fallback as for the start applies: a bad EndTime leaves EndDateTime at
            ' midnight of EndDate.
            R_objSW.DefField("EndDateTime").Value = CDate(DateValue(R_objSW.DefField("EndDateTime").Value) & " " & SOLROTIA_TimeValue(R_objSW.DefField("EndTime").Value))
            On Error GoTo 0
            R_objSW.DefField("EndDateTime").Changed = True
            
            ' An end earlier than the start is discarded and rebuilt as start plus the existing
            ' duration, so DurationTotal never turns negative. Otherwise the duration follows the
            ' new end, for example 09:00 to 10:30 gives 90, shown as 0 days, 1 hour and 30
            ' minutes.
            If DateDiff("n", R_objSW.DefField("StartDateTime").Value, R_objSW.DefField("EndDateTime").Value) < 0 Then
                R_objSW.DefField("EndDateTime").Value = DateAdd("n", R_objSW.DefField("DurationTotal").Value, R_objSW.DefField("StartDateTime").Value)
                R_objSW.DefField("EndDateTime").Changed = True
                
                R_objSW.DefField("EndDate").Value = DateValue(R_objSW.DefField("EndDateTime").Value)
                R_objSW.DefField("EndDate").Changed = True
                
                R_objSW.DefField("EndTime").Value = SOLROTIA_AMPM(SOLROTIA_TimeValue(R_objSW.DefField("EndDateTime").Value), "tt")
                R_objSW.DefField("EndTime").Changed = True
            Else
                R_objSW.DefField("DurationTotal").Value = DateDiff("n", R_objSW.DefField("StartDateTime").Value, R_objSW.DefField("EndDateTime").Value)
                R_objSW.DefField("DurationTotal").Changed = True
                
                FormatActivityDuration(R_objSW, CLng(R_objSW.DefField("DurationTotal").Value))
            End If
        Else
            
            ' An invalid end date resets the start side as well, rebuilding both ends from the
            ' StartDate value.
            R_objSW.DefField("StartDateTime").Value = DateValue(R_objSW.DefField("StartDate").Value)
            R_objSW.DefField("StartDateTime").Changed = True
            
            R_objSW.DefField("StartTime").Value = "  :  "
            R_objSW.DefField("StartTime").Changed = True
            
            R_objSW.DefField("EndDateTime").Value = R_objSW.DefField("StartDateTime").Value
            R_objSW.DefField("EndDateTime").Changed = True
            
            R_objSW.DefField("EndDate").Value = DateValue(R_objSW.DefField("EndDateTime").Value)
            R_objSW.DefField("EndDate").Changed = True
            
            R_objSW.DefField("EndTime").Value = "  :  "
            R_objSW.DefField("EndTime").Changed = True
            
        R_objSW.DefField("DurationTotal").Value = 0
        R_objSW.DefField("DurationTotal").Changed = True
            
            FormatActivityDuration(R_objSW, R_objSW.DefField("DurationTotal").Value)
            
        End If
        
      Case "DURATIONDAYS", "DURATIONHOURS", "DURATIONMINUTES"
        
        ' For example, 1 day, 2 hours and 15 minutes gives 1440 + 120 + 15 = 1575 minutes; the
        ' three part fields are left exactly as they were entered.
        R_objSW.DefField("DurationTotal").Value = R_objSW.DefField("DurationDays").Value * 1440 + R_objSW.DefField("DurationHours").Value * 60 + R_objSW.DefField("DurationMinutes").Value
        R_objSW.DefField("DurationTotal").Changed = True
        
        R_objSW.DefField("EndDateTime").Value = DateAdd("n", CDbl(R_objSW.DefField("DurationTotal").Value), R_objSW.DefField("StartDateTime").Value)
        R_objSW.DefField("EndDateTime").Changed = True
        
        R_objSW.DefField("EndDate").Value = DateValue(R_objSW.DefField("EndDateTime").Value)
        R_objSW.DefField("EndDate").Changed = True
        
        R_objSW.DefField("EndTime").Value = SOLROTIA_AMPM(SOLROTIA_TimeValue(R_objSW.DefField("EndDateTime").Value), "tt")
        R_objSW.DefField("EndTime").Changed = True
        
      ' Here the total was edited directly, so only the end moves; the day, hour and minute fields
      ' are not refreshed in this branch.
      Case "DURATIONTOTAL"

        R_objSW.DefField("EndDateTime").Value = DateAdd("n", CDbl(R_objSW.DefField("DurationTotal").Value), R_objSW.DefField("StartDateTime").Value)
        R_objSW.DefField("EndDateTime").Changed = True

        R_objSW.DefField("EndDate").Value = DateValue(R_objSW.DefField("EndDateTime").Value)
        R_objSW.DefField("EndDate").Changed = True
        
        R_objSW.DefField("EndTime").Value = SOLROTIA_AMPM(SOLROTIA_TimeValue(R_objSW.DefField("EndDateTime").Value), "tt")
        R_objSW.DefField("EndTime").Changed = True

    End Select
  End Sub

  ''' <summary>
  ''' Splits a minute total with integer division, for example 1575 \ 1440 = 1 day with 135 left,
  ''' then 135 \ 60 = 2 hours with 15 minutes left. A total of 0 gives "0" in all three fields.
  ''' </summary>
  Public Sub FormatActivityDuration(ByRef R_objSW As clsSW, ByVal v_lngDuration As Long)

    Dim l_lngDays As Long
    Dim l_lngHours As Long

    If v_lngDuration <> 0 Then

      l_lngDays = v_lngDuration \ 1440
      v_lngDuration = v_lngDuration - (l_lngDays * 1440)
      ' When the remainder after whole days is zero, the hours stay at 0 and the minutes field
      ' receives the 0 remainder.
      If v_lngDuration <> 0 Then
        l_lngHours = v_lngDuration \ 60
        v_lngDuration = v_lngDuration - (l_lngHours * 60)
      End If
    End If

    ' Format with "0" stores each part as a whole-number string, not as a numeric value.
    R_objSW.DefField("DurationDays").Value = Format(l_lngDays, "0")
    R_objSW.DefField("DurationDays").Changed = True
    R_objSW.DefField("DurationHours").Value = Format(l_lngHours, "0")
    R_objSW.DefField("DurationHours").Changed = True
    R_objSW.DefField("DurationMinutes").Value = Format(v_lngDuration, "0")
    R_objSW.DefField("DurationMinutes").Changed = True
  End Sub ' FormatActivityDuration

  ' START CS-7313
  Private Function SQLProductCode(ByVal v_lngContactID As Long) As String
    Dim l_strCriteria As String

    ' Matches service products that belong to no contact (ContactID 0 or null) or to the given
    ' contact, and that are not discontinued, which means Discontinued is anything but 'Y', or is
    ' null, or is empty. The fragment carries no WHERE keyword, and the contact ID is inserted as
    ' a Long number.
    l_strCriteria = "((Results_Products.Service='Y' AND (Results_Products.ContactID=0 OR Results_Products.ContactID Is Null))" & _
        " OR " & _
        "(Results_Products.Service='Y' AND Results_Products.ContactID=" & v_lngContactID & "))" & _
        " AND " & _
        "(Results_Products.Discontinued <> 'Y'" & _
        " OR " & _
        "Results_Products.Discontinued Is Null" & _
        " OR " & _
        "Results_Products.Discontinued = '')"


    Return l_strCriteria

  End Function
  ' End CS-7313
#End Region

End Module
