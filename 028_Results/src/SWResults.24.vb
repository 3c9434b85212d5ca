' Applies spin-button nudges to the field values of a ScreenWizard form object, and records window
' state when such a form closes. SWSpinChange picks its behavior by table number. For the activity
' tables it moves start or end date-times in quarter-hour steps, keeps the separate date and time
' fields in line, bounds the duration fields and carries overflow into the next unit, then calls
' SynchDateTimeFlds. For tables 45 and 74 it passes quantity columns to SWReCalc. SWUnLoad copies
' the form's position and size into Sys.Configuration, saves it, and resets remembered tab
' indexes.
Imports VB = Microsoft.VisualBasic
Imports System.Runtime.InteropServices
Imports Microsoft.VisualBasic.PowerPacks.Printing.Compatibility.VB6
Imports VBLicensing.Checksum
Imports VBLicensing.Model
Imports VBLicensing
Imports System.ServiceProcess

Partial Module SWResults

  '*************************************************************************
  'Procedure    : SWSpinChange
  'Purpose      : This will set the SpinUp and SpinDown triggers for the
  '               ScreenWizard field that has been changed and clicked.
  'Created      : 4th January 2001
  'Error Factor : ?
  '*************************************************************************
  Public Sub SWSpinChange(ByVal v_lngTableNumber As Integer, _
                          ByVal v_strColumnName As String, _
                          ByRef r_objSW As TorviLin.clsSW, _
                          ByVal v_blnSpinUp As Boolean)

    'NOTE: DO NOT TRAP ERRORS IN THIS FUNCTION SO THAT THE CALLER GETS THE ERROR

    Select Case v_lngTableNumber

      Case G_con_intTableActivities, 90, G_con_intTableActivityServices
        ' Column names are compared exactly and in upper case, so callers must pass them in that
        ' form.
        If v_strColumnName = "STARTTIME" Then
          ' An empty start falls back to the current time before the step, so the first spin lands
          ' 15 minutes either side of now.
          If IsEmptyDate(r_objSW.Fields("StartDateTime").Value) Then
            r_objSW.Fields("StartDateTime").Value = VB.Now
          End If
          ' Example: 09:50 spun up becomes 10:05, while 00:10 spun down becomes 23:55 on the
          ' previous day, and StartDate below follows that change of day.
          r_objSW.Fields("StartDateTime").Value = VB.DateAdd(VB.DateInterval.Minute, VB.IIf(v_blnSpinUp, 15, -15), CDate(r_objSW.Fields("StartDateTime").Value))
          r_objSW.Fields("StartDateTime").Changed = True
          ' StartDate and StartTime are both derived from StartDateTime after the step, so the
          ' three fields agree once this block ends.
          r_objSW.Fields("StartDate").Value = VB.DateValue(r_objSW.Fields("StartDateTime").Value)
          r_objSW.Fields("StartDate").Changed = True
          r_objSW.Fields("StartTime").Value = WinAPIUtilities.DPS_AMPM(WinAPIUtilities.DPS_TimeValue(r_objSW.Fields("StartDateTime").Value), "AM/PM")
          r_objSW.Fields("StartTime").Changed = True
        End If

        If v_strColumnName = "ENDTIME" Then
          If IsEmptyDate(r_objSW.Fields("EndDateTime").Value) Then
            r_objSW.Fields("EndDateTime").Value = VB.Now
          End If
          ' Same quarter-hour step as the start block, with the current time used when the end is
          ' empty.
          r_objSW.Fields("EndDateTime").Value = VB.DateAdd(VB.DateInterval.Minute, VB.IIf(v_blnSpinUp, 15, -15), CDate(r_objSW.Fields("EndDateTime").Value))
          r_objSW.Fields("EndDateTime").Changed = True
          r_objSW.Fields("enddate").Value = VB.DateValue(r_objSW.Fields("EndDateTime").Value)
          r_objSW.Fields("enddate").Changed = True
          r_objSW.Fields("EndTime").Value = WinAPIUtilities.DPS_AMPM(WinAPIUtilities.DPS_TimeValue(r_objSW.Fields("EndDateTime").Value), "AM/PM")
          r_objSW.Fields("EndTime").Changed = True
        End If

        If v_strColumnName = "DURATIONDAYS" Then
          ' DurationDays is bounded to 0 through 999, so a spin past either end leaves it at that
          ' bound.
          r_objSW.Fields("DurationDays").Value = VB.IIf(r_objSW.Fields("DurationDays").Value < 0, 0, VB.IIf(r_objSW.Fields("DurationDays").Value > 999, 999, r_objSW.Fields("DurationDays").Value))
          r_objSW.Fields("DurationDays").Changed = True
        End If

        If v_strColumnName = "DURATIONHOURS" Then
          r_objSW.Fields("DurationHours").Value = VB.IIf(r_objSW.Fields("DurationHours").Value < 0, 0, VB.IIf(r_objSW.Fields("DurationHours").Value > 24, 0, r_objSW.Fields("DurationHours").Value))
          r_objSW.Fields("DurationHours").Changed = True

          ' A value of exactly 24 rolls into one extra day, e.g. 2 days 24 hours becomes 3 days 0
          ' hours.
          If r_objSW.Fields("DurationHours").Value = 24 Then
            r_objSW.Fields("DurationDays").Value = r_objSW.Fields("DurationDays").Value + 1
            r_objSW.Fields("DurationDays").Changed = True
            r_objSW.Fields("DurationHours").Value = 0
            r_objSW.Fields("DurationHours").Changed = True
          End If
        End If

        If v_strColumnName = "DURATIONMINUTES" Then
          ' Minutes are bounded to 0 through 60, and a value of 60 is then carried into hours just
          ' below.
          r_objSW.Fields("DurationMinutes").Value = VB.IIf(r_objSW.Fields("DurationMinutes").Value < 0, 0, VB.IIf(r_objSW.Fields("DurationMinutes").Value > 60, 60, r_objSW.Fields("DurationMinutes").Value))
          r_objSW.Fields("DurationMinutes").Changed = True

          If r_objSW.Fields("DurationMinutes").Value = 60 Then
            ' The carry stays within hours while they are 22 or fewer; at 23 or more it goes to
            ' days instead, e.g. 1 day 23 h 60 min becomes 2 days 0 h 0 min.
            If r_objSW.Fields("DurationHours").Value < 23 Then
              r_objSW.Fields("DurationHours").Value = r_objSW.Fields("DurationHours").Value + 1
              r_objSW.Fields("DurationHours").Changed = True
            Else
              r_objSW.Fields("DurationDays").Value = r_objSW.Fields("DurationDays").Value + 1
              r_objSW.Fields("DurationDays").Changed = True
              r_objSW.Fields("DurationHours").Value = 0
              r_objSW.Fields("DurationHours").Changed = True
            End If
            r_objSW.Fields("DurationMinutes").Value = 0
            r_objSW.Fields("DurationMinutes").Changed = True
          End If
        End If

        ' Runs for every column of the activity tables, including ones that none of the blocks
        ' above matched, and only after any local adjustment.
        SynchDateTimeFlds(r_objSW, v_strColumnName)
      Case 45, 74
        ' Only these three quantity columns trigger a recalculation, and other columns on these
        ' tables are left untouched.
        If v_strColumnName = "QTYORDERED" Or v_strColumnName = "QTYSHIPPED" Or v_strColumnName = "QTYBACKORDERED" Then
          SWReCalc(v_lngTableNumber, False, v_strColumnName, r_objSW, "")
        End If
    End Select

  End Sub
  '*************************************************************************
  'Procedure    : SWUnLoad
  'Created      : 14th August 2000
  'Error Factor : G_con_ERR_?
  '*************************************************************************
  Public Sub SWUnLoad(ByVal v_lngTableNumber As Integer, _
      ByRef r_objSW As TorviLin.clsSW)

    If v_lngTableNumber = G_con_intTableContacts Then

      ' Geometry is stored as strings in the configuration and saved straight away.
      Sys.Configuration.ContactTop = CStr(r_objSW.Top)
      Sys.Configuration.ContactLeft = CStr(r_objSW.Left)
      Sys.Configuration.ContactHeight = CStr(r_objSW.Height)
      Sys.Configuration.ContactWidth = CStr(r_objSW.Width)
      Sys.SaveConfiguration(False)

      G_intCurrentContactTab = 0

    ElseIf v_lngTableNumber = G_con_intTableProjects Then
      G_intCurrentProjectTab = 0

    ElseIf v_lngTableNumber = G_con_intTableActivities Or v_lngTableNumber = 90 Or v_lngTableNumber = G_con_intTableActivityServices Then
      Sys.Configuration.ActivitiesTop = CStr(r_objSW.Top)
      Sys.Configuration.ActivitiesLeft = CStr(r_objSW.Left)
      Sys.Configuration.ActivitiesHeight = CStr(r_objSW.Height)
      Sys.Configuration.ActivitiesWidth = CStr(r_objSW.Width)
      Sys.SaveConfiguration(False)
    End If

  End Sub

End Module
