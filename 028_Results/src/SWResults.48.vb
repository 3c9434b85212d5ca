' Copies start date, start time, duration and all-day defaults from an activity-type row onto a
' clsSW record, marking each written field Changed, then passes the record to ResetActivityTimes
' and FormatActivityDuration so they read the new values. A second routine builds an ordered
' two-column array of name variants from the record's name and company fields, headed by
' SetDefaultDisplayName's result.
Option Strict Off
Option Explicit On

Imports Newtonsoft.Json
Imports TorviLin

Partial Module SWResults

    Private Sub SetDefaultActivityDateTime(ByRef r_objSW As clsSW, ByRef v_arsActivityTypes As CommonDBLayer.Arrayset)

        ' Set the activity start date default value (if specified) and mark the field as changed
        If Len(v_arsActivityTypes.Fields("DefaultStartDateCode").Value) > 0 Then
            ' Any non-empty code other than "C" overwrites StartDate unconditionally; "C" is
            ' handled further down and only fills an unset date.
            If v_arsActivityTypes.Fields("DefaultStartDateCode").Value <> "C" Then
                r_objSW.Fields("StartDate").Value = v_arsActivityTypes.Fields("DefaultStartDate").Value
                r_objSW.Fields("StartDate").Changed = True
            End If
        End If

        ' Set the activity start time default value (if specified) and mark the field as changed
        If Len(v_arsActivityTypes.Fields("DefaultStartTimeCode").Value) > 0 Then
            ' The time code is checked on its own here, but in the "C" case below the time is
            ' copied only together with the date, and that is decided by the date code.
            If v_arsActivityTypes.Fields("DefaultStartTimeCode").Value <> "C" Then
                r_objSW.Fields("StartTime").Value = v_arsActivityTypes.Fields("DefaultStartTime").Value
                r_objSW.Fields("StartTime").Changed = True
            End If
        End If

        ' Never assigned, so it keeps the Date default (midnight, 1 January of year 1) and acts as
        ' the "StartDate not yet set" marker in the next test.
        Dim v_strDefaultStartDate As Date

        ' With code "C", the defaults apply only while StartDate still equals that empty Date, so
        ' a date already on the record is kept.
        If v_arsActivityTypes.Fields("DefaultStartDateCode").Value = "C" AndAlso r_objSW.Fields("StartDate").Value = v_strDefaultStartDate Then
            r_objSW.Fields("StartDate").Value = v_arsActivityTypes.Fields("DefaultStartDate").Value
            r_objSW.Fields("StartDate").Changed = True
            r_objSW.Fields("StartTime").Value = v_arsActivityTypes.Fields("DefaultStartTime").Value
            r_objSW.Fields("StartTime").Changed = True
        End If

        Dim v_intDisplayDays As Int16
        Dim v_intDisplayHours As Int16
        Dim v_intDisplayMinutes As Int16
        Dim v_intTotalMinutes As Int16

        ' Int16 holds at most 32767 minutes, so a larger default duration cannot be converted into
        ' this variable. Example: 1500 gives 1 day with 60 minutes left, then 1 hour and 0
        ' minutes.
        v_intTotalMinutes = v_arsActivityTypes.Fields("Defaultdurationtotal").Value

        ' v_intTotalMinutes = Total number of minutes
        ' v_intDisplayDays = Number of days
        v_intDisplayDays = v_intTotalMinutes \ 1440

        ' v_intTotalMinutes = Remaining minutes
        v_intTotalMinutes = v_intTotalMinutes - (v_intDisplayDays * 1440)
        v_intDisplayHours = 0
        v_intDisplayMinutes = 0
        ' When the remainder is 0 (for example exactly 2880 minutes), hours and minutes keep the
        ' zeros set just above.
        If v_intTotalMinutes = 0 Then
        Else
            ' v_intDisplayHours = Number of hours
            v_intDisplayHours = v_intTotalMinutes \ 60
            ' v_intDisplayMinutes = Number of minutes
            v_intDisplayMinutes = v_intTotalMinutes - (v_intDisplayHours * 60)
        End If

        ' Set the activity duration
        r_objSW.Fields("Durationtotal").Value = v_arsActivityTypes.Fields("Defaultdurationtotal").Value
        r_objSW.Fields("Durationtotal").Changed = True
        ' The parts always add back to Durationtotal as days*1440 + hours*60 + minutes, since each
        ' step subtracts exactly what the integer division took.
        r_objSW.Fields("DurationDays").Value = v_intDisplayDays
        r_objSW.Fields("DurationDays").Changed = True
        r_objSW.Fields("DurationHours").Value = v_intDisplayHours
        r_objSW.Fields("DurationHours").Changed = True
        r_objSW.Fields("DurationMinutes").Value = v_intDisplayMinutes
        r_objSW.Fields("DurationMinutes").Changed = True

        ' Set the activity all day flag
        r_objSW.Fields("Alldayactivity").Value = v_arsActivityTypes.Fields("DefaultAllDayActivity").Value
        r_objSW.Fields("Alldayactivity").Changed = True

        ' Called only after every default is written, so the start fields, duration and all-day
        ' flag it sees are the activity type's values.
        ResetActivityTimes(r_objSW, Nothing)

        ' Takes the total from the record field just set, not the local remainder that the split
        ' reduced.
        FormatActivityDuration(r_objSW, r_objSW.Fields("Durationtotal").Value)

    End Sub

    ''' <summary>
    ''' Column 0 of each row holds a name variant and column 1 is always "". Rows follow a fixed
    ''' order and are not deduplicated, so "Smith, Ann" can appear both as the full name and as the
    ''' last-first row.
    ''' </summary>
    Private Function SetDisplayName(ByRef r_objSW As TorviLin.clsSW) As Object


        Dim v_arrarSearchNames As Object

        Dim v_strFullName As String


        ' The array starts as Nothing. Each AddRow result is reassigned, and the new row is
        ' written at UBound of the first dimension.
        v_arrarSearchNames = SWUtilities.AddRow(v_arrarSearchNames, 1)
        v_arrarSearchNames(UBound(v_arrarSearchNames), 0) = SWResults.SetDefaultDisplayName(r_objSW)
        v_arrarSearchNames(UBound(v_arrarSearchNames), 1) = ""

        ' Builds "Last, First Middle" and drops "Last, " when the last name is blank after
        ' trimming. For example, Smith/Ann/Lee gives "Smith, Ann Lee", and with no last name it is
        ' "Ann Lee".
        v_strFullName = RTrim(IIf(Len(Trim(r_objSW.Fields("lastname").Value)) > 0, RTrim(r_objSW.Fields("lastname").Value) & ", ", "") & RTrim(r_objSW.Fields("firstname").Value) & " " & RTrim(r_objSW.Fields("MiddleName").Value))

        If Len(Trim(v_strFullName)) > 0 Then

            v_arrarSearchNames = SWUtilities.AddRow(v_arrarSearchNames, 1)
            v_arrarSearchNames(UBound(v_arrarSearchNames), 0) = v_strFullName
            v_arrarSearchNames(UBound(v_arrarSearchNames), 1) = ""

            ' The row is added before the branch, so both branches fill the same new row with
            ' first, middle if present, last and suffix, for example "Ann Lee Smith Jr".
            v_arrarSearchNames = SWUtilities.AddRow(v_arrarSearchNames, 1)

            If Len(r_objSW.Fields("MiddleName").Value) > 0 Then
                v_arrarSearchNames(UBound(v_arrarSearchNames), 0) = RTrim(RTrim(r_objSW.Fields("firstname").Value) & " " & RTrim(r_objSW.Fields("MiddleName").Value) & " " & RTrim(r_objSW.Fields("lastname").Value) & " " & RTrim(r_objSW.Fields("Suffix").Value))
            Else
                v_arrarSearchNames(UBound(v_arrarSearchNames), 0) = RTrim(RTrim(r_objSW.Fields("firstname").Value) & " " & RTrim(r_objSW.Fields("lastname").Value) & " " & RTrim(r_objSW.Fields("Suffix").Value))
            End If
            v_arrarSearchNames(UBound(v_arrarSearchNames), 1) = ""
        End If

        If Len(r_objSW.Fields("companyname").Value) > 0 Then

            v_arrarSearchNames = SWUtilities.AddRow(v_arrarSearchNames, 1)
            v_arrarSearchNames(UBound(v_arrarSearchNames), 0) = RTrim(r_objSW.Fields("companyname").Value)
            v_arrarSearchNames(UBound(v_arrarSearchNames), 1) = ""

            ' The combined row, such as "Widgets (Smith, Ann Lee)", is added only when a person
            ' name exists.
            If Len(Trim(v_strFullName)) > 0 Then

                v_arrarSearchNames = SWUtilities.AddRow(v_arrarSearchNames, 1)
                v_arrarSearchNames(UBound(v_arrarSearchNames), 0) = RTrim(r_objSW.Fields("companyname").Value) & " (" & v_strFullName & ")"
                v_arrarSearchNames(UBound(v_arrarSearchNames), 1) = ""
            End If
        End If
        ' Tests the untrimmed first name. The "Last, First" row added inside leaves out the middle
        ' name and suffix.
        If Len(r_objSW.Fields("firstname").Value) > 0 Then

            v_arrarSearchNames = SWUtilities.AddRow(v_arrarSearchNames, 1)
            v_arrarSearchNames(UBound(v_arrarSearchNames), 0) = RTrim(r_objSW.Fields("firstname").Value)
            v_arrarSearchNames(UBound(v_arrarSearchNames), 1) = ""

            If Len(r_objSW.Fields("lastname").Value) > 0 Then
                v_arrarSearchNames = SWUtilities.AddRow(v_arrarSearchNames, 1)
                v_arrarSearchNames(UBound(v_arrarSearchNames), 0) = RTrim(r_objSW.Fields("lastname").Value) & ", " & RTrim(r_objSW.Fields("firstname").Value)
                v_arrarSearchNames(UBound(v_arrarSearchNames), 1) = ""
            End If
        End If


        Return v_arrarSearchNames

    End Function

End Module
