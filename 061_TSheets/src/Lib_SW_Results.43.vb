' Fills the activity fields of a ScreenWizard record with per-type defaults and builds a
' client-side script for removing a follow-up link. DefaultActivities reads the request kind and
' any follow-up source ID, either from session values on mobile calls or from CGI values
' otherwise. It then settles ActivityType, loads that type's defaults with
' GetDefaultsForActivities and copies them into the record, marking each written field Changed.
' Unless only type defaults were asked for, it then sets date, time and duration, and may copy
' data from a follow-up source activity and a project's contact. Both methods read shared session
' values such as CalendarIsParent and TaskActivityType, and RemoveLinkScript reads CategoryCode
' and ContactID from the same record.
Option Strict Off
Option Explicit On

Imports System.Web
Imports Telerik.Web.UI

Partial Public Module Lib_SW_Results

    ''' <summary>
    ''' V_blnActivityTypeDefaultsOnly stops the work after the per-type defaults are copied.
    ''' V_blnMobileCall switches the inputs from request values to session values.
    ''' </summary>
    Public Sub DefaultActivities(ByRef Sys As CommonSystem.clsSystem, ByRef R_objSW As ScreenWizard.clsSW, ByVal v_lngTableNumber As Long, Optional ByVal V_blnActivityTypeDefaultsOnly As Boolean = False, Optional ByVal V_blnMobileCall As Boolean = False)

        Dim strSQL As String = ""
        Dim actDefaults As New CommonDBLayer.Arrayset
        Dim actDefaults2 As New CommonDBLayer.Arrayset
        Dim actDefaults3 As New CommonDBLayer.Arrayset
        Dim strActivityType As String = String.Empty
        Dim strMsgID As String = String.Empty
        Dim lngOrigActId As Integer
        lngOrigActId = 0
        'Retrieve any defaults and set appropriate fields
        If V_blnMobileCall Then
            ' On mobile calls strMsgID stays empty, so the follow-up block further down depends
            ' only on the Activity value.
            strActivityType = Sys.WebParent.XSession("Activity")
            lngOrigActId = Sys.WebParent.XSession("FollowupActivityID")
        Else
            strActivityType = CC(GetCgiValue(Sys, "Activity"))
            strMsgID = CC(GetCgiValue(Sys, "MsgID"))
            ' A value of zero means there is no follow-up source, and only a positive ID triggers
            ' the copy from an earlier activity near the end.
            lngOrigActId = CInt(NC(GetCgiValue(Sys, "FOLLOWUP_ACTIVITYID")))
        End If
        ' This is true only for non-mobile calls whose session TaskActivityType is "TASK", so
        ' mobile calls never take the task branch below.
        Dim blnDefaultsHaveBeenAssignedAfterACTDEF = Not V_blnMobileCall AndAlso Sys.WebParent.XSession("TaskActivityType") = "TASK"

        If blnDefaultsHaveBeenAssignedAfterACTDEF And strActivityType = "NEW" Then
            'mark new tasks as ShowInTaskPad and not appearing on the calendar
            R_objSW.DefField("ActivityType").Value = IIf(Sys.Value("CFG_ACTIVITY_TASK_TYPE").Length > 0, Sys.Value("CFG_ACTIVITY_TASK_TYPE"), "TASK")
            R_objSW.DefField("ActivityType").Changed = True
            R_objSW.DefField("ShowInTaskPad").Value = "Y"
            R_objSW.DefField("ShowInTaskPad").Changed = True
            R_objSW.DefField("ShowInCalendar").Value = "N"
            R_objSW.DefField("ShowInCalendar").Changed = True
            R_objSW.DefField("AssignedTo").Value = Sys.WebParent.XSession("UserID")
            R_objSW.DefField("AssignedTo").Changed = True


        Else
            'do we need to null out the value since we should find out if defaults are stripped or allowed?
            If Len(Trim(CStr(R_objSW.DefField("ActivityType").Value))) = 0 Then
                ' This branch fills ActivityType only when it is blank, so a type the record
                ' already holds is kept.
                R_objSW.DefField("ActivityType").Value = Sys.Value("CFG_Activity_Type")
                R_objSW.DefField("ActivityType").Changed = True
            End If
        End If

        ' This is a second fallback for when CFG_Activity_Type is also empty, and it is skipped
        ' for table 112. The current contact tab 15 or project tab 2 picks CFG_Default_EMail_In
        ' instead.
        If Len(Trim(CStr(R_objSW.DefField("ActivityType").Value))) = 0 _
                And v_lngTableNumber <> 112 Then

            If g_intCurrentContactTab = 15 Or g_intCurrentProjectTab = 2 Then
                R_objSW.DefField("ActivityType").Value = Sys.Value("CFG_Default_EMail_In")
            Else
                R_objSW.DefField("ActivityType").Value = Sys.Value("CFG_Activity_Type")
            End If
            R_objSW.DefField("ActivityType").Changed = True

        End If
        actDefaults = GetDefaultsForActivities(Sys, CStr(R_objSW.DefField("ActivityType").Value))

        ' Whatever type the defaults row carries overwrites the record's type, so the field and
        ' the defaults copied below always describe the same activity type.
        If R_objSW.DefField("ActivityType").Value <> actDefaults.DefField("ActivityType").Value(-1) Then
            'default must be blank so lets set to activity type default
            R_objSW.DefField("ActivityType").Value = actDefaults.DefField("ActivityType").Value(-1)
            R_objSW.DefField("ActivityType").Changed = True
        End If

        ' Completed and Priority are overwritten on every call, for updates as well as new
        ' records.
        R_objSW.DefField("Completed").Value = actDefaults.DefField("DefaultCompleted").Value(-1)
        R_objSW.DefField("Completed").Changed = True
        R_objSW.DefField("Priority").Value = actDefaults.DefField("DefaultPriority").Value(-1)
        R_objSW.DefField("Priority").Changed = True

        '---------------------------------------------------------
        'FOLLOWUP ACTIVITY
        '---------------------------------------------------------
        If strActivityType = "NEW" And strMsgID.Length = 0 Then
            Dim strSelect As String = ""

            'startdate
            strSelect = ""
            strSelect = actDefaults.DefField("DefaultStartDateCode").Value(-1)
            ' "F" copies the fixed default date, "C" uses today and "B" blanks the field. Any
            ' other code leaves StartDate as it was, but it is still marked Changed.
            Select Case strSelect
                Case "F"
                    R_objSW.DefField("StartDate").Value = SOLROTIA_Date(actDefaults.DefField("DefaultStartDate").Value(-1), "SHORT")
                Case "C"
                    R_objSW.DefField("StartDate").Value = SOLROTIA_Date(Today.Date, "SHORT")
                Case "B"
                    R_objSW.DefField("StartDate").Value = Nothing
            End Select
            R_objSW.DefField("StartDate").Changed = True

            'starttime
            strSelect = actDefaults.DefField("DefaultStartTimeCode").Value(-1)
            Select Case strSelect
                Case "F"
                    ' These are the same three codes as for the date. The "B" case passes a single
                    ' space through SOLROTIA_AMPM instead of clearing the field.
                    R_objSW.DefField("StartTime").Value = SOLROTIA_AMPM(CStr(actDefaults.DefField("DefaultStartTime").Value(-1)), "tt")
                Case "C"
                    R_objSW.DefField("StartTime").Value = SOLROTIA_AMPM(CStr(SOLROTIA_TimeValue(Now)), "tt")
                Case "B"
                    R_objSW.DefField("StartTime").Value = SOLROTIA_AMPM(" ", "tt")
            End Select
            R_objSW.DefField("StartTime").Changed = True

            'Duration
            R_objSW.DefField("DurationTotal").Value = actDefaults.DefField("DefaultDurationTotal").Value(-1)
            R_objSW.DefField("DurationTotal").Changed = True

            'AllDayActivity
            R_objSW.DefField("AllDayActivity").Value = actDefaults.DefField("DefaultAllDayActivity").Value(-1)
            R_objSW.DefField("AllDayActivity").Changed = True

            'AssignedTo and UserID
            If Len(Trim(CStr(Sys.WebParent.XSession("CalendarIsParent")))) = 0 Then

                ' This runs only when CalendarIsParent is blank. Code "F" assigns
                ' DefaultAssignedToFixed, and every other code assigns the current security user.
                strSelect = actDefaults.DefField("DefaultAssignedTo").Value(-1)
                Select Case strSelect
                    Case "F"
                        R_objSW.DefField("AssignedTo").Value = actDefaults.DefField("DefaultAssignedToFixed").Value(-1)
                    Case Else
                        R_objSW.DefField("AssignedTo").Value = Sys.objSecurity.UserID
                End Select
                R_objSW.DefField("AssignedTo").Changed = True

            End If
        End If

        'Description - give new AND update records a default in case the user deletes from the default
        If String.IsNullOrEmpty(R_objSW.DefField("Description").Value.ToString()) Then
            ' There are two checks. The first catches an empty string, and the second also catches
            ' text that is only whitespace. Description is marked Changed even when the user's own
            ' text is kept.
            R_objSW.DefField("Description").Value = actDefaults.DefField("DefaultDescription").Value(-1)
        End If
        If Len(Trim(CStr(R_objSW.DefField("Description").Value))) = 0 Then
            R_objSW.DefField("Description").Value = actDefaults.DefField("DefaultDescription").Value(-1)
        End If
        R_objSW.DefField("Description").Changed = True


        'DocumentID - give new AND update records a default in case the user delete from the default
        If Len(Trim(CStr(R_objSW.DefField("DocumentID").Value))) = 0 Then
            ' Unlike Description, DocumentID is marked Changed only when the default actually
            ' replaces a blank value.
            R_objSW.DefField("DocumentID").Value = actDefaults.DefField("DocumentID").Value(-1)
            R_objSW.DefField("DocumentID").Changed = True
        End If

        'ShowInCalendar
        'DefaultShowInTaskPad
        If Len(Trim(CStr(Sys.WebParent.XSession("CalendarIsParent")))) > 0 _
            And Sys.WebParent.XSession("TaskActivityType") <> "TASK" _
            And strActivityType = "NEW" Then
            ' A new non-task activity opened from the calendar goes to the session user and shows
            ' in the calendar. The block further down keeps this "Y" because it runs only when
            ' CalendarIsParent is blank.
            R_objSW.DefField("AssignedTo").Value = Sys.WebParent.XSession("UserID")
            R_objSW.DefField("AssignedTo").Changed = True
            R_objSW.DefField("ShowInCalendar").Value = "Y"
            R_objSW.DefField("ShowInCalendar").Changed = True
        Else
            If strActivityType = "NEW" And Sys.WebParent.XSession("TaskActivityType") <> "TASK" Then
                ' This repeats the fixed-or-current-user rule from the follow-up block, but it
                ' also applies when a MsgID is present. It is skipped for task activities, which
                ' keep the session UserID set at the start.
                R_objSW.DefField("AssignedTo").Value = IIf(actDefaults.DefField("DefaultAssignedTo").Value(-1) = "F", _
                                                           actDefaults.DefField("DefaultAssignedToFixed").Value(-1), _
                                                           Sys.objSecurity.UserID)
                R_objSW.DefField("AssignedTo").Changed = True
            End If
        End If

        'Notes - give new AND update records a default in case the user delete from the default
        'Data fields (UDF's) - give new AND update records a default in case the user delete from the default
        If String.IsNullOrEmpty(R_objSW.DefField("Notes").Value.ToString()) Then
            ' Notes uses the same two-stage blank check as Description, first for empty and then
            ' for whitespace only.
            R_objSW.DefField("Notes").Value = actDefaults.DefField("DefaultNotes").Value(-1)
        End If

        If Len(Trim(CStr(R_objSW.DefField("Notes").Value))) = 0 Then
            R_objSW.DefField("Notes").Value = actDefaults.DefField("DefaultNotes").Value(-1)
        End If
        R_objSW.DefField("Notes").Changed = True

        'Private
        R_objSW.DefField("Private").Value = "N"
        ' Private is forced to "N" on every call, whatever the defaults or the record hold.
        R_objSW.DefField("Private").Changed = True

        'BillableActivity
        R_objSW.DefField("BillableActivity").Value = actDefaults.DefField("DefaultBillable").Value(-1)
        R_objSW.DefField("BillableActivity").Changed = True

        'BillQuantity
        R_objSW.DefField("BillQuantity").Value = actDefaults.DefField("DefaultBillQuantity").Value(-1)
        R_objSW.DefField("BillQuantity").Changed = True

        'BillUnitPrice
        R_objSW.DefField("ProductCode").Value = actDefaults.DefField("DefaultProductCode").Value(-1)
        ' Product code, the override flag and the unit price are copied together from the
        ' defaults, so pricing always matches the activity type.
        R_objSW.DefField("ProductCode").Changed = True
        R_objSW.DefField("OverrideProductPrice").Value = actDefaults.DefField("DefaultOverrideProductPrice").Value(-1)
        R_objSW.DefField("OverrideProductPrice").Changed = True

        R_objSW.DefField("BillUnitPrice").Value = actDefaults.DefField("DefaultBillUnitPrice").Value(-1)
        R_objSW.DefField("BillUnitPrice").Changed = True

        'For LMS 20196
        If Len(Trim(CStr(Sys.WebParent.XSession("CalendarIsParent")))) = 0 Then
            ' When CalendarIsParent is blank, this also replaces the ShowInTaskPad "Y" and
            ' ShowInCalendar "N" set for new tasks at the start, using the type's defaults.
            R_objSW.DefField("ShowInCalendar").Value = actDefaults.DefField("DefaultShowInCalendar").Value(-1)
            R_objSW.DefField("ShowInCalendar").Changed = True
            R_objSW.DefField("ShowInTaskPad").Value = actDefaults.DefField("DefaultShowInTaskPad").Value(-1)
            R_objSW.DefField("ShowInTaskPad").Changed = True
        End If

        'ShowLinkedInfo
        R_objSW.DefField("ShowLinkedInfo").Value = actDefaults.DefField("DefaultShowLinkedInfo").Value(-1)
        R_objSW.DefField("ShowLinkedInfo").Changed = True


        R_objSW.DefField("AlarmIsSet").Value = actDefaults.DefField("DefaultAlarmIsSet").Value(-1)
        R_objSW.DefField("AlarmIsSet").Changed = True

        ' Callers that want only the per-type defaults stop here. Everything below runs whenever
        ' the flag is False.
        If V_blnActivityTypeDefaultsOnly Then
            'do nothing further
        Else 'a NEW record

            SetDefaultActivityDateTime(Sys, R_objSW, actDefaults, V_blnMobileCall) 'need to set date/time flds after the duration has been set
            ' The duration display is rebuilt from the DurationTotal just copied from the
            ' defaults, after the date and time fields are set.
            FormatActivityDuration(R_objSW, CType(R_objSW.DefField("DurationTotal").Value, Long))


            ' Start date, start time and the combined StartDateTime are realigned once both the
            ' date and the time have their defaults.
            SynchDateTimeFlds(R_objSW, "STARTDATE")

            'RecurrenceID
            R_objSW.DefField("RecurrenceID").Value = 0
            R_objSW.DefField("RecurrenceID").Changed = True
            ' The recurrence label exists only on the non-mobile screen, so it is cleared only
            ' there.
            If V_blnMobileCall = False Then
                R_objSW.DefField("lbl_Recurrence").Value = ""
                R_objSW.DefField("lbl_Recurrence").Changed = True
            End If

            ' Focus goes to Description so the user types there first.
            R_objSW.DefField("Description").SetFocus = True
            R_objSW.DefField("Description").Changed = True

            'BilledInvoiceID
            R_objSW.DefField("BilledInvoiceID").Value = 0
            R_objSW.DefField("BilledInvoiceID").Changed = True

            'FollowUp from a previous activity
            If lngOrigActId > 0 Then

                ' The link ID is always stored. The source fields are copied only when the source
                ' row is found, and otherwise the defaults above stay in place.
                R_objSW.DefField("FollowUp_ActivityID").Value = lngOrigActId
                R_objSW.DefField("FollowUp_ActivityID").Changed = True
                strSQL = "SELECT * FROM Results_Activities WHERE ActivityID = " & R_objSW.DefField("FollowUp_ActivityID").Value
                If Sys.objCommonDB.OpenArraySet(strSQL, actDefaults2) Then
                    If Not (actDefaults2.IsEmptySet()) Then
                        'change the start date to one week later
                        R_objSW.DefField("StartDateTime").Value = DateAdd(Microsoft.VisualBasic.DateInterval.Day, 7, CDate(actDefaults2.DefField("StartDateTime").Value(-1)))
                        R_objSW.DefField("StartDateTime").Changed = True
                        'change the duration to five minutes
                        R_objSW.DefField("DurationTotal").Value = 5

                        R_objSW.DefField("DurationTotal").Changed = True
                        R_objSW.DefField("COMPLETED").Value = "N"
                        R_objSW.DefField("Completed").Changed = True
                        R_objSW.DefField("ContactID").Value = actDefaults2.DefField("ContactID").Value(-1)
                        R_objSW.DefField("ContactID").Changed = True
                        R_objSW.DefField("AssociateID").Value = actDefaults2.DefField("AssociateID").Value(-1)
                        R_objSW.DefField("AssociateID").Changed = True
                        ' AssociateID is enabled for editing only when the copied ContactID is
                        ' positive.
                        If R_objSW.DefField("ContactID").Value > 0 Then
                            R_objSW.DefField("AssociateID").Enabled = True
                        End If
                        R_objSW.DefField("CategoryCode").Value = actDefaults2.DefField("CategoryCode").Value(-1)
                        R_objSW.DefField("CategoryCode").Changed = True

                        ' The sync runs again because StartDateTime was replaced after the first
                        ' sync.
                        SynchDateTimeFlds(R_objSW, "STARTDATE")


                    End If
                End If

            End If


            'Assign a default contact if a project was assigned
            If Len(R_objSW.DefField("CategoryCode").Value) > 0 _
            And R_objSW.DefField("ContactID").Value = 0 Then
                ' This runs only when a project code is set and ContactID is 0. It comes after the
                ' follow-up copy, so a category inherited from the source can still supply a
                ' contact. If no project row matches, both fields are left as they were.
                strSQL = "SELECT ContactID,AssociateID FROM Results_Projects WHERE Code = '" & sqlEncode(CType(R_objSW.DefField("CategoryCode").Value, String)) & "'"
                If Sys.objCommonDB.OpenArraySet(strSQL, actDefaults3) Then
                    If Not (actDefaults3.IsEmptySet()) Then
                        R_objSW.DefField("ContactID").Value = actDefaults3.DefField("ContactID").Value(-1)
                        R_objSW.DefField("ContactID").Changed = True
                        R_objSW.DefField("ASSOCIATEID").Value = actDefaults3.DefField("AssociateID").Value(-1)
                        R_objSW.DefField("AssociateID").Changed = True
                    End If

                End If
            End If


        End If
    End Sub

    ''' <summary>
    ''' r_strScript is fully replaced with a script block that defines RemoveLink(rowid). Its URL
    ''' reopens table 57 with a restriction built from the current record.
    ''' </summary>
    Public Sub RemoveLinkScript(ByRef Sys As CommonSystem.clsSystem, ByVal v_lngTableNumber As Long, ByRef R_objSW As ScreenWizard.clsSW, ByRef r_strScript As String)
        'build the table restriction
        r_strScript = ""
        r_strScript = r_strScript & "<SCRIPT LANGUAGE=JavaScript>" & Chr(13)
        r_strScript = r_strScript & "function RemoveLink(rowid)" & Chr(13)
        r_strScript = r_strScript & "{" & Chr(13)
        Dim strArg As String
        Dim strCode As String = CC(R_objSW.DefField("CategoryCode").Value)
        Dim strContactID As String = CC(R_objSW.DefField("ContactID").Value)
        ' CategoryCode takes priority over ContactID. Each one adds an extra condition on
        ' Results_Activities through GetRecordRestrictions, passed through sqlEncode and then
        ' URL-encoded.
        If strCode.Length > 0 Then
            ' Every branch carries the same trailing parameters: SysRowID, Search4, UserString,
            ' UDFTab=1, FormOnly=Y when Sys.FormOnly is set, and XFormsParameters.
            strArg = Sys.SWServerName & Sys.WebForm & "?TableNumber=57" & "&SysRowID=" _
                & HttpUtility.UrlEncode(CStr(GetCgiValue(Sys, "SysRowID"))) _
                & "&WhereClause=" & HttpUtility.UrlEncode(CStr(GetRecordRestrictions(Sys, 57, "", "Results_Activities.CategoryCode=N'" & sqlEncode(strCode) & "'"))) _
                & "&Search4=" & HttpUtility.UrlEncode(CStr(GetCgiValue(Sys, "SEARCH4"))) & "&UserString=" & Sys.objSecurity.UserString _
                & "&UDFTab=1" & IIf(Sys.FormOnly, "&FormOnly=Y", "") _
                & Sys.WebParent.XFormsParameters
        ElseIf strContactID.Length > 0 Then
            strArg = Sys.SWServerName & Sys.WebForm & "?TableNumber=57" & "&SysRowID=" _
                & HttpUtility.UrlEncode(CStr(GetCgiValue(Sys, "SysRowID"))) _
                & "&WhereClause=" & HttpUtility.UrlEncode(CStr(GetRecordRestrictions(Sys, 57, "", "Results_Activities.ContactID=N'" & sqlEncode(strContactID) & "'"))) _
                & "&Search4=" & HttpUtility.UrlEncode(CStr(GetCgiValue(Sys, "SEARCH4"))) & "&UserString=" & Sys.objSecurity.UserString _
                & "&UDFTab=1" & IIf(Sys.FormOnly, "&FormOnly=Y", "") _
                & Sys.WebParent.XFormsParameters
        Else
            ' With neither a code nor a contact, the ContactID value goes in the second argument
            ' of GetRecordRestrictions and the extra condition is left empty.
            strArg = Sys.SWServerName & Sys.WebForm & "?TableNumber=57" & "&SysRowID=" _
                & HttpUtility.UrlEncode(CStr(GetCgiValue(Sys, "SysRowID"))) _
                & "&WhereClause=" & HttpUtility.UrlEncode(CStr(GetRecordRestrictions(Sys, 57, R_objSW.DefField("ContactID").Value & "'", ""))) _
                & "&Search4=" & HttpUtility.UrlEncode(CStr(GetCgiValue(Sys, "SEARCH4"))) & "&UserString=" & Sys.objSecurity.UserString _
                & "&UDFTab=1" & IIf(Sys.FormOnly, "&FormOnly=Y", "") _
                & Sys.WebParent.XFormsParameters
        End If


        ' If the user confirms, the URL is opened in the top window with ActType=REMOVELINK and
        ' the client-side rowid appended as ActivityID. If the user cancels, nothing happens.
        r_strScript = r_strScript & "if (window.confirm(""Remove the Follow-Up Activity Link for Activity ID?"")) {window.open(""" & strArg & "&ActType=REMOVELINK&ActivityID=""+rowid," & """_top"");}"
        r_strScript = r_strScript & "}" & Chr(13)
        r_strScript = r_strScript & "</SCRIPT>" & Chr(13)

    End Sub


End Module
