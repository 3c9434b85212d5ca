' Supports a timesheet form whose grid ug2 shows activities per row. It builds the activity query
' from the filter controls and fills a row's contact, project and product names from the codes in
' that row. It also seeds a new record for one grid cell in m_udt_CellInfo, loads per-user
' timesheet settings from the secusers table, and decides whether a cell record may be edited. The
' m_objSecurity_* fields are filled by GetUserSecurityInfo or GetTimesheetPersonDefaults and read
' later by FillNewCellDetails for the default start time and wage type, so a settings load must
' come before a cell is seeded.
Imports VB = Microsoft.VisualBasic
Imports System.ServiceModel
Imports CommonDBLayer
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinToolbars

Partial Friend Class TimesheetForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Value that marks the "all employees" entry in cboEmployeeName; when it is selected, the
    ''' activity query does not filter by AssignedTo.
    ''' </summary>
    Dim m_strAllUsersValue As String

    ''' <summary>
    ''' Column indexes into ug2 that the row-fill, new-cell and query routines read and write.
    ''' </summary>
    Dim m_ActivityTypeCol As Integer
    Dim m_ContactIDcol As Integer
    Dim m_ContactNameCol As Integer
    Dim m_DescriptionCol As Integer
    Dim m_WageTypeCol As Integer

    ''' <summary>
    ''' Column indexes inside cboActivity's list, read with ColText to get the billable flag,
    ''' start-time code and fixed start time of the selected activity.
    ''' </summary>
    Dim m_int_cboActBillbaleCol As Integer
    Dim m_int_cboActStartTmCodeCol As Integer
    Dim m_int_cboActStartTmCol As Integer

    ''' <summary>
    ''' Settings are held as strings, each taken from a secusers column through GetField with a
    ''' fallback default.
    ''' </summary>
    Dim m_objSecurity_TS_CanSelectUsers As String
    Dim m_objSecurity_TS_DefaultActivityType As String
    Dim m_objSecurity_TS_DefaultAllDayHours As String
    Dim m_objSecurity_TS_DefaultProductCode As String
    Dim m_objSecurity_TS_DefaultStartTime As String
    Dim m_objSecurity_TS_LastPeriodStartingDate As String
    Dim m_objSecurity_TS_PeriodDuration As String

    Dim m_ProductCodeCol As Integer
    Dim m_ProductNameCol As Integer
    Dim m_ProjectCodeCol As Integer
    Dim m_ProjectNameCol As Integer
    ''' <summary>
    ''' WHERE clause built by the last GetActivitiesToDisplay call, kept in a field so it outlives
    ''' that call.
    ''' </summary>
    Dim m_strGridWhere As String

    Public Sub FillLeftSideNames(ByRef l_intRow)
        Dim l_strContactID As String
        Dim l_strProjectCode As String = ""
        Dim l_strContactName As String = ""
        Dim l_lngContactID As Integer
        Dim l_strTemp As String = ""
        Dim l_strProductCode As String

        ' Val of an empty or non-numeric ID gives 0, so such rows take the Else branch and have
        ' their contact name cleared.
        l_strContactID = NullB(ug2.Rows(l_intRow).Cells(m_ContactIDcol).Value)
        If Val(l_strContactID) > 0 Then
            l_lngContactID = Val(l_strContactID)
            l_strTemp = SWResults.GetContactNameFromRecID(l_lngContactID, "", Nothing)
            ug2.Rows(l_intRow).Cells(m_ContactNameCol).Value = GridDisplay(l_strTemp)
        Else
            ug2.Rows(l_intRow).Cells(m_ContactNameCol).Value = ""
        End If

        l_strProjectCode = NullB(ug2.Rows(l_intRow).Cells(m_ProjectCodeCol).Value)
        If l_strProjectCode <> "" Then
            ' l_strContactName starts empty and is only read back after this lookup; if it comes
            ' back non-empty, the contact cell becomes "project contact [row contact]". If the row
            ' had no contact, the brackets are empty.
            ug2.Rows(l_intRow).Cells(m_ProjectNameCol).Value = GridDisplay(SWResults.GetProjectNameFromCode(l_strProjectCode, l_strContactName, Nothing, ""))
            If l_strContactName <> "" Then
                l_strTemp = l_strContactName & " [" & l_strTemp & "]"
                ug2.Rows(l_intRow).Cells(m_ContactNameCol).Value = GridDisplay(l_strTemp)
            End If
        Else
            ug2.Rows(l_intRow).Cells(m_ProjectNameCol).Value = ""
        End If

        l_strProductCode = NullB(ug2.Rows(l_intRow).Cells(m_ProductCodeCol).Value)
        If l_strProductCode <> "" Then
            ug2.Rows(l_intRow).Cells(m_ProductNameCol).Value = GridDisplay(SWResults.GetProductDescrFromCode(l_strProductCode, "", Nothing))
            ' A product code with no description still shows something: the code itself is written
            ' into the name cell.
            If ug2.Rows(l_intRow).Cells(m_ProductNameCol).Value = "" Then
                ug2.Rows(l_intRow).Cells(m_ProductNameCol).Value = l_strProductCode
            End If

        Else
            ug2.Rows(l_intRow).Cells(m_ProductNameCol).Value = ""
        End If

    End Sub


    ''' <summary>
    ''' Replaces whatever records the cell held with a single new record at index 1, built from the
    ''' row's cells, the selected employee, the activity combo and the loaded defaults.
    ''' </summary>
    Public Sub FillNewCellDetails(ByVal v_intGridCol As Integer, ByVal v_intGridRow As Integer)
        Dim l_strActivityType As String
        Dim l_intComboIndex As Integer = -999

        l_strActivityType = GetCellValue(ug2, v_intGridRow, m_ActivityTypeCol)

        'Set combo to current activity type
        If l_strActivityType <> cboActivity.Text Then
            l_intComboIndex = cboActivity.ListIndex
            ' The combo is moved to the row's activity so that the ColText reads below describe
            ' that activity rather than the one previously shown.
            SetComboBoxTo(cboActivity, l_strActivityType)
            If cboActivity.ListIndex = -1 Then
                ' An activity type missing from the combo ends the whole application with End, not
                ' just this routine.
                MsgBox("No activity found.  Please report this to Results")
                End
            End If
        End If

        'Add a new record
        With m_udt_CellInfo(v_intGridCol, v_intGridRow)
            ' The count is forced to 1, so index 1 of each array is written below regardless of
            ' what the cell held before.
            .intRecCount = 1 'Always one record (new record)

            Call TSIncreaseCellUBounds(m_udt_CellInfo(v_intGridCol, v_intGridRow))
            .strAllDay(.intRecCount) = "N"
            .strAssignedTo(.intRecCount) = GetComboBoxValue(cboEmployeeName)
            .strBillable(.intRecCount) = CStr(cboActivity.ColText(m_int_cboActBillbaleCol))
            .strDescription(.intRecCount) = GetCellValue(ug2, v_intGridRow, m_DescriptionCol)
            .strHours(.intRecCount) = GetCellValue(ug2, v_intGridRow, v_intGridCol)
            .strLoadedRecs(.intRecCount) = "<new>"
            .strNotes(.intRecCount) = ""
            .strOverride(.intRecCount) = ""
            .strOvrBillHrs(.intRecCount) = ""
            .strQBWageType(.intRecCount) = GetCellValue(ug2, v_intGridRow, m_WageTypeCol)

            ' An empty wage-type cell falls back to the default wage type loaded with the user
            ' settings.
            If .strQBWageType(.intRecCount) = "" Then
                .strQBWageType(.intRecCount) = m_objSecurity_DefaultQBI_WageType
            End If

            'If the activity type acts like an all day activity then set the start time accordingly
            Select Case cboActivity.ColText(m_int_cboActStartTmCodeCol)
                Case "F"
                    .strStartTime(.intRecCount) = cboActivity.ColText(m_int_cboActStartTmCol)

                Case "C"
                    'do nothing
                Case Else
                    .strStartTime(.intRecCount) = ""

            End Select

            If .strStartTime(.intRecCount) = "" Then .strStartTime(.intRecCount) = m_objSecurity_TS_DefaultStartTime

        End With
    End Sub


    ''' <summary>
    ''' Builds and runs the activity query into r_ContArs. The date test keeps any activity that
    ''' overlaps the period: for a period from the 1st to the 7th, an activity from the 30th to the
    ''' 2nd passes, because it starts before the 7th and ends after the 1st.
    ''' </summary>
    Public Sub GetActivitiesToDisplay(ByRef r_ContArs As Arrayset)
        Dim l_strSQL As String
        Dim l_SortOrder As String

        l_strSQL = "SELECT ActivityID, ActivityType, Results_Activities.ContactID, CategoryCode as ProjectCode, Results_Activities.StartDate, Results_Activities.EndDate, DurationTotal, Results_Activities.Description, Results_Activities.AssignedTo, AllDayActivity, Results_Activities.StartTime, Results_Activities.Notes, BilledInvoiceID,  Results_Activities.TSApprovedBy, Results_Activities.QBI_ExportBy  "
        l_strSQL = l_strSQL & ", Results_Activities.ProductCode, BillableActivity, QBI_WageType  "
        l_strSQL = l_strSQL & "FROM (Results_Activities " & "LEFT JOIN Results_Projects ON Results_Activities.CategoryCode = Results_Projects.Code) " & "LEFT JOIN Results_Contacts ON Results_Activities.ContactID = Results_Contacts.ContactID "

        l_strSQL = l_strSQL & " WHERE "
        m_strGridWhere = ""

        'Only Current Employee
        If Not IsAllEmployeesSelected() Then
            m_strGridWhere = " Results_Activities.AssignedTo = " & SQLString(GetComboBoxValue(cboEmployeeName)) & " AND "
        End If


        'Date range
        m_strGridWhere = m_strGridWhere & "Results_Activities.StartDate <= " & SQLDate(Sys.DB_Type, dtmEndDate.Text, Nothing) & " AND Results_Activities.EndDate >= " & SQLDate(Sys.DB_Type, dtmStartDate.Text, Nothing)
        ' Rows with a null HideInTimesheet count as visible, the same as 'N'.
        m_strGridWhere = m_strGridWhere & "AND (HideInTimesheet = 'N' or HideInTimesheet is Null) "

        If chkOnlyCompleted.CheckState <> 0 Then
            m_strGridWhere = m_strGridWhere & "AND Completed =  'Y' "
        End If

        If chkOnlyPublic.CheckState <> 0 Then
            m_strGridWhere = m_strGridWhere & "AND Results_Activities.Private = 'N' "
        End If
        If chkOnlyNon0.CheckState <> 0 Then
            m_strGridWhere = m_strGridWhere & "AND DurationTotal <>  0 "
        End If

        ' The employee, date and checkbox filters are wrapped in parentheses, and the contact and
        ' project filters are ANDed after them.
        m_strGridWhere = " (" & m_strGridWhere & ") "

        'Apply && between where
        'Only Contact
        If Len(Trim(txtOnlyContact.Text)) > 0 Then
            ' The contact text is forced to a number, so "12abc" filters on 12 and "abc" filters
            ' on 0.
            m_strGridWhere = m_strGridWhere & " AND Results_Activities.ContactID = " & CStr(CLng(Val(Trim(txtOnlyContact.Text)))) & " "
        End If

        'Only project
        If Len(Trim(txtOnlyProject.Text)) > 0 Then
            m_strGridWhere = m_strGridWhere & " AND Results_Activities.CategoryCode = " & SQLString(Trim(txtOnlyProject.Text)) & " "
        End If

        l_strSQL = l_strSQL & m_strGridWhere

        'Display results based on the sort order specified in the user field, TS_DefSort
        l_SortOrder = LoadSortOrder()
        ' ORDER BY is added only when a sort order is saved, and AssignedTo always comes first so
        ' rows group by employee.
        If Len(l_SortOrder) > 0 Then
            l_strSQL = l_strSQL & " ORDER BY Results_Activities.AssignedTo, " & l_SortOrder
        End If

        CommonDB.OpenArraySet(l_strSQL, r_ContArs)

    End Sub


    ''' <summary>
    ''' Returns the field as text, or v_strDefault when the value is empty or "0". A missing column
    ''' raises an error that Resume Next skips past, so GetField stays "" and the default is
    ''' returned.
    ''' </summary>
    Public Function GetField(ByRef r_Ars As Arrayset, ByVal v_strField As String, ByRef v_strDefault As String) As String

        GetField = ""
        On Error GoTo GF_NoField

        GetField = NullB(r_Ars.Fields(v_strField).Value)
        On Error GoTo 0

        'We are passing the default for null fields or 0 hour time
        If GetField = "" Or GetField = "0" Then
            GetField = v_strDefault
        End If
        Exit Function

GF_NoField:
        Resume Next

    End Function

    ''' <summary>
    ''' Looks the activity up by the absolute value of the ID, so -15 and 15 read the same row. If
    ''' no array comes back, the ByRef outputs keep the caller's values.
    ''' </summary>
    Public Sub GetStartDateStartTimeFromActivity(ByVal v_lngRecID As Integer, ByRef r_dtmStartDate As Date, ByRef r_strStartTime As String)
        Dim l_strSQL As String
        Dim l_rs As Object = Nothing

        l_strSQL = "Select StartDate, StartTime from Results_Activities where ActivityID = " & Math.Abs(v_lngRecID)
        If CommonDB.OpenSQL(l_strSQL, l_rs, Nothing, False) Then
            If IsArray(l_rs) Then
                ' Column 0 is StartDate and column 1 is StartTime, in the order of the SELECT.
                r_dtmStartDate = l_rs(0, 0)
                r_strStartTime = l_rs(0, 1)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Loads settings for the logged-in user. Start time and all-day hours fall back first to the
    ''' system configuration, then to "09:00AM" and "8". Because GetField treats "0" as empty, a
    ''' stored 0 hours also becomes the default. The wage type falls back to QBI_WageTypeDefault in
    ''' the INI [QBI] section.
    ''' </summary>
    Public Sub GetUserSecurityInfo()
        Dim l_strSQL As String
        Dim l_ars As Arrayset = Nothing
        Dim l_strAdvanceMode As String = ""
        Dim l_strTemp As String

        l_strSQL = "Select * from secusers where UserID = " & SQLString(Security.ProperUserID)
        CommonDB.OpenArraySet(l_strSQL, l_ars)

        m_objSecurity_TS_CanSelectUsers = GetField(l_ars, "TS_CanSelectUsers", "N")
        m_objSecurity_TS_CanNotAddTSLines = GetField(l_ars, "TS_CanNotAddTSLines", "N")
        m_objSecurity_TS_CanNotEditTSLines = GetField(l_ars, "TS_CanNotEditTSLines", "N")
        m_objSecurity_TS_CanApproveTimesheets = GetField(l_ars, "TS_CanApproveTimesheets", "N")
        ' With no stored period start, today's date in short format is used.
        m_objSecurity_TS_LastPeriodStartingDate = GetField(l_ars, "TSLastPeriodStartingDate", Format(Now, "d"))
        m_objSecurity_TS_PeriodDuration = GetField(l_ars, "TSPeriodDuration", "W")

        l_strTemp = Sys.Configuration.TimeSheetDefaultStartTime
        If l_strTemp = "" Then l_strTemp = "09:00AM"
        m_objSecurity_TS_DefaultStartTime = GetField(l_ars, "TSDefaultStartTime", l_strTemp)

        l_strTemp = Sys.Configuration.TimeSheetAllDayDuration
        If l_strTemp = "" Then l_strTemp = "8"
        m_objSecurity_TS_DefaultAllDayHours = GetField(l_ars, "TSDefaultAllDayHours", l_strTemp)

        m_objSecurity_TS_DefaultActivityType = GetField(l_ars, "TSDefaultActivityType", "")
        m_objSecurity_TS_DefaultProductCode = GetField(l_ars, "TSDefaultProductCode", "")
        m_objSecurity_TS_LoadResourceInfo = GetField(l_ars, "TS_LoadResourceInfo", "Y")

        l_strSQL = "QBI_WageTypeDefault"
        l_strTemp = GetIniParam("[QBI]", l_strSQL, "")
        m_objSecurity_DefaultQBI_WageType = GetField(l_ars, "QBI_WageType", l_strTemp)

        m_objSecurity_TS_AdvancedAllowed = GetField(l_ars, "TS_AdvancedAllowed", "Y")

    End Sub

    ''' <summary>
    ''' Reloads only the per-person defaults for the employee chosen in cboEmployeeName. Permission
    ''' fields are left as loaded for the logged-in user, and an unknown employee leaves every
    ''' setting unchanged.
    ''' </summary>
    Public Sub GetTimesheetPersonDefaults()
        Dim l_strSQL As String
        Dim l_ars As Arrayset = Nothing
        Dim l_strTemp As String
        Dim l_strTemp2 As String

        l_strSQL = "Select * from secusers where UserID = " & SQLString(CStr(cboEmployeeName.Value))
        CommonDB.OpenArraySet(l_strSQL, l_ars)

        If l_ars.EOF Then
            Exit Sub
        End If

        l_strTemp = Sys.Configuration.TimeSheetDefaultStartTime
        If l_strTemp = "" Then l_strTemp = "09:00AM"
        m_objSecurity_TS_DefaultStartTime = GetField(l_ars, "TSDefaultStartTime", l_strTemp)

        l_strTemp = Sys.Configuration.TimeSheetAllDayDuration
        If l_strTemp = "" Then l_strTemp = "8"
        m_objSecurity_TS_DefaultAllDayHours = GetField(l_ars, "TSDefaultAllDayHours", l_strTemp)

        m_objSecurity_TS_DefaultActivityType = GetField(l_ars, "TSDefaultActivityType", "")
        m_objSecurity_TS_DefaultProductCode = GetField(l_ars, "TSDefaultProductCode", "")
        m_objSecurity_TS_LoadResourceInfo = GetField(l_ars, "TS_LoadResourceInfo", "Y")

        l_strSQL = "QBI_WageTypeDefault"
        l_strTemp2 = GetIniParam("[QBI]", l_strSQL, "")
        m_objSecurity_DefaultQBI_WageType = GetField(l_ars, "QBI_WageType", l_strTemp2)

    End Sub

    Private Sub grdCDRecs_DblClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
    End Sub

    Private Sub grdCDRecs_EnterCell(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
    End Sub

    ''' <summary>
    ''' True only when the combo value equals m_strAllUsersValue.
    ''' </summary>
    Private Function IsAllEmployeesSelected() As Boolean
        IsAllEmployeesSelected = (GetComboBoxValue(cboEmployeeName) = m_strAllUsersValue)
    End Function

    ''' <summary>
    ''' Returns True when the edit must be blocked. An index past the cell's record count, or an
    ''' empty lock text, counts as unlocked. A non-empty lock text is shown as the prompt; users who
    ''' may override locks are asked, and answering No keeps the record locked.
    ''' </summary>
    Function IsItLocked(ByVal v_intCol As Integer, ByRef v_intRow As Integer, ByRef v_intIx As Integer) As Boolean
        Dim l_strMsg As String

        IsItLocked = False

        If v_intIx <= m_udt_CellInfo(v_intCol, v_intRow).intRecCount Then

            If m_udt_CellInfo(v_intCol, v_intRow).strLocked(v_intIx) > "" Then

                If CanUserOverrideLocks() Then
                    l_strMsg = m_udt_CellInfo(v_intCol, v_intRow).strLocked(v_intIx)
                    l_strMsg = l_strMsg & ".  Are you sure you want to edit it?"
                    IsItLocked = MsgBox(l_strMsg, MsgBoxStyle.YesNo) = MsgBoxResult.No
                Else
                    IsItLocked = True
                End If

            End If
        End If
    End Function

End Class
