' Helpers for scheduling activities and for web page behaviour. They check a user's calendar for
' overlapping activities, build default values for a new activity of a given type from
' Lookup_ActivityTypes, and decide whether a page opens as a menu-less child window. Other helpers
' derive end dates and durations from a start and a minute count, map IDs to RowIDs and turn an
' attachment location into a javascript link. Every function works through the shared Sys object,
' which supplies the database layer, the logged-in user, and the web request, response and
' session. The functions do not call each other. The one link between them is that
' GetDefaultsForActivities can blank a start date to Nothing, and DetermineActivityDateTimeValues
' treats that value as "no date".
Imports CommonSystem
Imports CommonDBLayer

Partial Module Lib_SW_Results

#Region " Activities "
    '********************************************************************************
    '	This function determines whether or not there will be a scheduling conflict.
    '	It returns True if there is a conflict; false if no conflict.
    '********************************************************************************
    Public Function ConflictAppt(ByRef Sys As clsSystem, ByVal V_dteStartDate As Date, ByVal V_dteEndDate As Date, ByVal v_lngActivityID As Long, ByVal AssignedTo As String) As Boolean
        Dim objRstResults As Object = Nothing
        Dim strSQL As String = ""
        Dim strStartDateSQL As String = ""
        Dim strEndDateSQL As String = ""
        Dim booleanValue As Boolean

        strSQL = ""
        strStartDateSQL = ""
        strEndDateSQL = ""
        booleanValue = False

        ConflictAppt = False

        'Check for conflicts
        If Sys.DBType = clsSystem.DBTypeType.dbSQLServer Then
            ' The first SQLDate argument picks the literal format by database type: 0 on SQL
            ' Server, 2 on anything else. The same date is passed for both of its date arguments.
            strStartDateSQL = SQLDate(0, V_dteStartDate, V_dteStartDate)
            strEndDateSQL = SQLDate(0, V_dteEndDate, V_dteEndDate)
        Else
            strStartDateSQL = SQLDate(2, V_dteStartDate, V_dteStartDate)
            strEndDateSQL = SQLDate(2, V_dteEndDate, V_dteEndDate)
        End If
        ' The four ORs catch an existing activity that starts inside the range, straddles the
        ' start, lies within the range, or covers it. The strict comparisons allow back-to-back
        ' bookings. For a new 10:00-11:00 slot, neither an existing 11:00-12:00 activity nor a
        ' 9:00-10:00 one matches any branch. Single quotes in AssignedTo are doubled so that the
        ' name stays inside the SQL literal.
        strSQL = "SELECT ActivityID FROM Results_Activities WHERE AssignedTo = '" & Replace(AssignedTo, "'", "''") & "' " & _
            "AND ((StartDateTime > " & strStartDateSQL & " AND StartDateTime < " & strEndDateSQL & ") OR " & _
            "(StartDateTime < " & strStartDateSQL & " AND EndDateTime > " & strStartDateSQL & ") OR " & _
            "(StartDateTime >= " & strStartDateSQL & " AND EndDateTime <= " & strEndDateSQL & ") OR " & _
            "(StartDateTime <= " & strStartDateSQL & " AND EndDateTime >= " & strEndDateSQL & "))"

        ' When an existing activity is edited, its own row is excluded so that its stored times
        ' don't count against it. An ID of zero or less adds no exclusion.
        If v_lngActivityID > 0 Then
            strSQL = strSQL & " AND ActivityID <> " & v_lngActivityID
        End If
        ' A failed query returns True, so a database error is reported to the caller as a conflict
        ' rather than as a free slot.
        If Not Sys.objCommonDB.OpenSQL(strSQL, objRstResults, Nothing, False) Then
            Return True
        End If

        'AT LEAST ONE RECORD WAS RETURNED FROM PREVIOUS QUERY
        If Not IsNothing(objRstResults) Then
            ' Any non-Nothing result object counts as a conflict; the rows themselves are never
            ' read.
            booleanValue = True
        End If

        ConflictAppt = booleanValue

    End Function

    ''' <summary>
    ''' Returns a one-row Arrayset of defaults for the activity type, with every field coerced to a
    ''' usable value. If the query itself fails, Exit Function leaves the return value as Nothing,
    ''' so callers must allow for that case as well as the normal row.
    ''' </summary>
    Public Function GetDefaultsForActivities(ByRef Sys As clsSystem, ByVal v_strActivityType As String) As Arrayset
        Dim arstResults As New Arrayset
        Dim strSQL As String
        Dim DateType As String
        Dim TimeType As String
        Dim UserType As String
        Dim BlankDt As Date

        strSQL = ""
        BlankDt = Nothing

        ' Code is aliased to ActivityType so that the fallback row built below uses the same field
        ' name as a real lookup row.
        strSQL = "SELECT Code AS ActivityType, DefaultCompleted, DefaultPriority, " & _
            "DefaultStartDate, DefaultStartDateCode, DefaultStartTime, DefaultStartTimeCode, " & _
            "DefaultDescription, DefaultDurationTotal, DefaultAllDayActivity, DefaultAssignedTo, " & _
            "DefaultAssignedToFixed, " & _
            "DefaultBillQuantity, DefaultBillable, DefaultProductCode, DefaultOverrideProductPrice, " & _
            "DefaultBillUnitPrice, DefaultShowInCalendar, DefaultColorInCalendar, " & _
            "DefaultShowInTaskPad, DefaultShowLinkedInfo, DefaultAlarmIsSet, DefaultNotes, " & _
            "DocumentID, EventID " & _
            "FROM Lookup_ActivityTypes " & _
            "WHERE Code = '" & Replace(v_strActivityType, "'", "''") & "'"
        If Not Sys.objCommonDB.OpenArraySet(strSQL, arstResults) = True Then
            Exit Function
        End If

        ' With no lookup row for the type, a fixed row is built and returned before the code
        ' resolution below. On this row, DefaultStartDateCode, DefaultStartTimeCode and
        ' DefaultAssignedToFixed are never set.
        If arstResults.IsEmptySet = True Then
            arstResults.AddNew()

            arstResults.DefField("ActivityType").Value(0) = ""

            arstResults.DefField("DefaultCompleted").Value(0) = "N"
            arstResults.DefField("DefaultPriority").Value(0) = "N"
            ' The same date and time calls are used here as for an unrecognised start date or time
            ' code further down.
            arstResults.DefField("DefaultStartDate").Value(0) = SOLROTIA_Date(Nothing, "SHORT")
            arstResults.DefField("DefaultStartTime").Value(0) = SOLROTIA_AMPM(SOLROTIA_TimeValue(Now()), "tt")
            arstResults.DefField("DefaultDurationTotal").Value(0) = 15
            arstResults.DefField("DefaultAllDayActivity").Value(0) = "N"
            arstResults.DefField("DefaultDescription").Value(0) = ""
            arstResults.DefField("DefaultAssignedTo").Value(0) = Sys.objSecurity.ProperUserID 'logged in user (i.e. user ID that is logged in)
            arstResults.DefField("DefaultBillable").Value(0) = "N"
            arstResults.DefField("DefaultBillQuantity").Value(0) = 0
            arstResults.DefField("DefaultProductCode").Value(0) = ""
            arstResults.DefField("DefaultOverrideProductPrice").Value(0) = "N"
            arstResults.DefField("DefaultBillUnitPrice").Value(0) = 0.0
            arstResults.DefField("DefaultShowInCalendar").Value(0) = "Y"
            arstResults.DefField("DefaultShowInTaskPad").Value(0) = "N"
            arstResults.DefField("DefaultShowLinkedInfo").Value(0) = "N"
            arstResults.DefField("DefaultColorInCalendar").Value(0) = 0
            arstResults.DefField("DefaultAlarmIsSet").Value(0) = "N"
            arstResults.DefField("EventID").Value(0) = 0
            arstResults.DefField("DocumentID").Value(0) = 0
            arstResults.DefField("DefaultNotes").Value(0) = ""

            Return arstResults
        End If

        ' DefaultStartDateCode chooses the date. "F" keeps the stored date, reformatted. "B"
        ' blanks it with BlankDt, which is Nothing, i.e. Date.MinValue for a Date. Any other code
        ' uses the same call as the empty-set case.
        DateType = arstResults.DefField("DefaultStartDateCode").Value(0).ToString
        If DateType = "F" Then
            arstResults.DefField("DefaultStartDate").Value(0) = SOLROTIA_Date(arstResults.DefField("DefaultStartDate").Value(0), "SHORT")
        ElseIf DateType = "B" Then
            arstResults.DefField("DefaultStartDate").Value(0) = BlankDt
        Else
            arstResults.DefField("DefaultStartDate").Value(0) = SOLROTIA_Date(Nothing, "SHORT")
        End If

        ' DefaultStartTimeCode follows the same F/B/other pattern, but a blank time is an empty
        ' string rather than a date.
        TimeType = arstResults.DefField("DefaultStartTimeCode").Value(0).ToString
        If TimeType = "F" Then
            arstResults.DefField("DefaultStartTime").Value(0) = SOLROTIA_AMPM(arstResults.DefField("DefaultStartTime").Value(0), "tt")
        ElseIf TimeType = "B" Then
            arstResults.DefField("DefaultStartTime").Value(0) = ""
        Else
            arstResults.DefField("DefaultStartTime").Value(0) = SOLROTIA_AMPM(SOLROTIA_TimeValue(Now()), "tt")
        End If

        ' Here DefaultAssignedTo holds the code itself, and it is then overwritten. "F" copies the
        ' user from DefaultAssignedToFixed, "B" stores a single space rather than an empty string,
        ' and anything else uses the logged-in user.
        UserType = arstResults.DefField("DefaultAssignedTo").Value(0).ToString
        If UserType = "F" Then
            arstResults.DefField("DefaultAssignedTo").Value(0) = arstResults.DefField("DefaultAssignedToFixed").Value(0)
        ElseIf UserType = "B" Then
            arstResults.DefField("DefaultAssignedTo").Value(0) = " "
        Else
            arstResults.DefField("DefaultAssignedTo").Value(0) = Sys.objSecurity.ProperUserID 'logged in user (i.e. user ID that is logged in)
        End If

        ' Yes/no flags are normalised so that anything other than exactly "Y", including a missing
        ' value, becomes "N".
        If arstResults.DefField("DefaultCompleted").Value(0) Is Nothing Or arstResults.DefField("DefaultCompleted").Value(0) <> "Y" Then
            arstResults.DefField("DefaultCompleted").Value(0) = "N"
        End If

        ' Priority keeps only "H" or "L". Any other value, such as "M", becomes "N".
        If arstResults.DefField("DefaultPriority").Value(0) Is Nothing Or (arstResults.DefField("DefaultPriority").Value(0) <> "H" And arstResults.DefField("DefaultPriority").Value(0) <> "L") Then
            arstResults.DefField("DefaultPriority").Value(0) = "N"
        End If

        ' A missing or non-numeric duration falls back to 15 minutes, the same value used when no
        ' lookup row exists.
        If arstResults.DefField("DefaultDurationTotal").Value(0) Is Nothing Or Not IsNumeric(arstResults.DefField("DefaultDurationTotal").Value(0)) Then
            arstResults.DefField("DefaultDurationTotal").Value(0) = 15
        End If

        If arstResults.DefField("DefaultAllDayActivity").Value(0) Is Nothing Or arstResults.DefField("DefaultAllDayActivity").Value(0) <> "Y" Then
            arstResults.DefField("DefaultAllDayActivity").Value(0) = "N"
        End If

        ' Text fields are only protected against Nothing; their contents are kept as stored.
        If arstResults.DefField("DefaultDescription").Value(0) Is Nothing Then
            arstResults.DefField("DefaultDescription").Value(0) = ""
        End If

        If arstResults.DefField("DefaultBillable").Value(0) Is Nothing Or arstResults.DefField("DefaultBillable").Value(0) <> "Y" Then
            arstResults.DefField("DefaultBillable").Value(0) = "N"
        End If

        If arstResults.DefField("DefaultBillQuantity").Value(0) Is Nothing Or Not IsNumeric(arstResults.DefField("DefaultBillQuantity").Value(0)) Then
            arstResults.DefField("DefaultBillQuantity").Value(0) = 0
        End If

        If arstResults.DefField("DefaultProductCode").Value(0) Is Nothing Then
            arstResults.DefField("DefaultProductCode").Value(0) = ""
        End If

        If arstResults.DefField("DefaultOverrideProductPrice").Value(0) Is Nothing Or arstResults.DefField("DefaultOverrideProductPrice").Value(0) <> "Y" Then
            arstResults.DefField("DefaultOverrideProductPrice").Value(0) = "N"
        End If

        If arstResults.DefField("DefaultBillUnitPrice").Value(0) Is Nothing Or Not IsNumeric(arstResults.DefField("DefaultBillUnitPrice").Value(0)) Then
            arstResults.DefField("DefaultBillUnitPrice").Value(0) = 0.0
        End If

        ' When no lookup row exists, ShowInCalendar defaults to "Y". A stored row with any value
        ' other than "Y" is forced to "N" instead.
        If arstResults.DefField("DefaultShowInCalendar").Value(0) Is Nothing Or arstResults.DefField("DefaultShowInCalendar").Value(0) <> "Y" Then
            arstResults.DefField("DefaultShowInCalendar").Value(0) = "N"
        End If

        If arstResults.DefField("DefaultShowInTaskPad").Value(0) Is Nothing Or arstResults.DefField("DefaultShowInTaskPad").Value(0) <> "Y" Then
            arstResults.DefField("DefaultShowInTaskPad").Value(0) = "N"
        End If

        If arstResults.DefField("DefaultShowLinkedInfo").Value(0) Is Nothing Or arstResults.DefField("DefaultShowLinkedInfo").Value(0) <> "Y" Then
            arstResults.DefField("DefaultShowLinkedInfo").Value(0) = "N"
        End If

        ' Numeric fields that are missing or non-numeric, such as colour, EventID and DocumentID,
        ' fall back to 0.
        If arstResults.DefField("DefaultColorInCalendar").Value(0) Is Nothing Or Not IsNumeric(arstResults.DefField("DefaultColorInCalendar").Value(0)) Then
            arstResults.DefField("DefaultColorInCalendar").Value(0) = 0
        End If

        If arstResults.DefField("DefaultAlarmIsSet").Value(0) Is Nothing Or arstResults.DefField("DefaultAlarmIsSet").Value(0) <> "Y" Then
            arstResults.DefField("DefaultAlarmIsSet").Value(0) = "N"
        End If

        If arstResults.DefField("EventID").Value(0) Is Nothing Or Not IsNumeric(arstResults.DefField("EventID").Value(0)) Then
            arstResults.DefField("EventID").Value(0) = 0
        End If

        If arstResults.DefField("DocumentID").Value(0) Is Nothing Or Not IsNumeric(arstResults.DefField("DocumentID").Value(0)) Then
            arstResults.DefField("DocumentID").Value(0) = 0
        End If

        If arstResults.DefField("DefaultNotes").Value(0) Is Nothing Then
            arstResults.DefField("DefaultNotes").Value(0) = ""
        End If

        Return arstResults
    End Function

#Region " Header Frame "
    ''' <summary>
    ''' Returns True when the page should be drawn as a child window without a menu. Along most
    ''' paths it also writes a NoMenu response cookie, so that later requests keep the same choice.
    ''' The rules are checked in a fixed order: TableNumber 74, an incoming NoMenu cookie, MsgID,
    ''' the WAM cookie with FORMONLY, the TableNumber 57 rules, and finally WAM for other tables.
    ''' </summary>
    Public Function ApplyChildWindowSettings(ByRef Sys As clsSystem, Optional ByVal MenuCookie As Boolean = False, Optional ByVal SWScreen As Boolean = True) As Boolean
        Dim CloseChildWindowCookie As Boolean = False

        ' For TableNumber 74, only the FORMONLY flag decides the result, and no cookie is read or
        ' written.
        If CC(GetCgiValue(Sys, "FORMONLY")) = "Y" And NC(GetCgiValue(Sys, "TableNumber")) = 74 Then		'Selecting menu items for preferences
            Return True
        ElseIf NC(GetCgiValue(Sys, "TableNumber")) = 74 Then
            Return False
        End If
        ' When the request has no NoMenu cookie, the indexer returns Nothing and reading .Value
        ' throws. The Catch then treats this as "no cookie" and clears the response cookie.
        Try
            If Not Sys.WebParent.Request.Cookies("NoMenu").Value Is Nothing Then
                If CC(Sys.WebParent.Request.Cookies("NoMenu").Value).ToUpper.Trim = "TRUE" Then
                    CloseChildWindowCookie = True
                    Return True
                End If
            End If
        Catch ex As Exception
            CloseChildWindowCookie = False
            Sys.WebParent.Response.Cookies("NoMenu").Value = Nothing
        End Try
        ' A positive MsgID always forces the no-menu layout and saves that choice in the cookie.
        If NC(GetCgiValue(Sys, "MsgID")) > 0 Then
            CloseChildWindowCookie = True
            Sys.WebParent.Response.Cookies("NoMenu").Value = True
            Return CloseChildWindowCookie
        End If

        ' With the WAM cookie absent or blank, a form-only request that is not tied to a
        ' RecurrenceID is opened as a child window.
        If Sys.WebParent.Request.Cookies("WAM") Is Nothing Then			'Cookie must have failed or they are a new user.
            If CC(GetCgiValue(Sys, "FORMONLY")) = "Y" And CC(GetCgiValue(Sys, "RecurrenceID")).Length = 0 Then
                CloseChildWindowCookie = True
                Sys.WebParent.Response.Cookies("NoMenu").Value = True
                Return CloseChildWindowCookie
            End If
        Else
            If Sys.WebParent.Request.Cookies("WAM").Value.Trim = "" And CC(GetCgiValue(Sys, "FORMONLY")) = "Y" And CC(GetCgiValue(Sys, "RecurrenceID")).Length = 0 Then
                CloseChildWindowCookie = True
                Sys.WebParent.Response.Cookies("NoMenu").Value = True
                Return CloseChildWindowCookie
            End If
        End If

        Try
            ' On TableNumber 57, any of three conditions forces no menu: the calendar is the
            ' parent window; a new-activity window was opened in form-only mode; or a new activity
            ' is requested with WAM set to "TRUE" and no Followup_ActivityID in the query string.
            If CC(GetCgiValue(Sys, "TableNumber")) = 57 Then
                If CBool(Sys.WebParent.Session("CalendarIsParent")) Then
                    CloseChildWindowCookie = True
                    Sys.WebParent.Response.Cookies("NoMenu").Value = True
                    Return CloseChildWindowCookie
                ElseIf CBool(Sys.WebParent.Session("NewActivityWindow") = "Y" And CC(GetCgiValue(Sys, "FORMONLY")) = "Y") Then
                    CloseChildWindowCookie = True
                    Sys.WebParent.Response.Cookies("NoMenu").Value = True
                    Return CloseChildWindowCookie
                ElseIf CC(GetCgiValue(Sys, "Activity")).ToUpper = "NEW" AndAlso Not Sys.WebParent.Request.Cookies("WAM") Is Nothing AndAlso CC(Sys.WebParent.Request.Cookies("WAM").Value).ToUpper.Trim = "TRUE" AndAlso CC(Sys.WebParent.Request.QueryString("Followup_ActivityID")) = "" Then
                    CloseChildWindowCookie = True
                    Sys.WebParent.Response.Cookies("NoMenu").Value = True
                    Return CloseChildWindowCookie
                ElseIf Sys.WebParent.Request.Cookies("WAM") Is Nothing Then
                    CloseChildWindowCookie = False
                    Sys.WebParent.Response.Cookies("NoMenu").Value = Nothing
                End If
            Else
                ' For other tables, a missing WAM cookie makes .Value throw. The Catch below then
                ' returns False and clears NoMenu.
                If CC(Sys.WebParent.Request.Cookies("WAM").Value).ToUpper.Trim = "TRUE" Then
                    ' SWScreen defaults to True, so with WAM set to "TRUE" most callers get the
                    ' no-menu layout unless they pass False.
                    If SWScreen Or Sys.WebParent.Session("NewActivityWindow") = "Y" Or Sys.WebParent.Session("CalendarIsParent") Then
                        CloseChildWindowCookie = True
                        Sys.WebParent.Response.Cookies("NoMenu").Value = True
                    Else
                        CloseChildWindowCookie = False
                        Sys.WebParent.Response.Cookies("NoMenu").Value = Nothing
                    End If
                End If
            End If
        Catch
            CloseChildWindowCookie = False
            Sys.WebParent.Response.Cookies("NoMenu").Value = Nothing
        End Try

        Return CloseChildWindowCookie
    End Function

#End Region

    ''' <summary>
    ''' An empty string, or Nothing (which equals "" in Visual Basic), gives 0. Other text goes
    ''' through CDbl, which throws for non-numeric input and parses using the current culture.
    ''' </summary>
    Public Function StringToDBL(ByVal StringValue As String) As Double
        If StringValue = "" Then
            Return 0
        End If
        Return CDbl(StringValue)
    End Function

#Region " Date/Time Validators "
    ''' <summary>
    ''' Derives the end date, end time, end datetime and a day/hour/minute split from a start date,
    ''' a start time string and a duration in minutes. All values are passed ByRef, so the caller's
    ''' variables are overwritten.
    ''' </summary>
    Friend Sub DetermineActivityDateTimeValues(ByRef r_dtmStartDate As Date, ByRef r_strStartTime As String, ByRef r_intDurationTotal As Double, _
                ByRef r_dtmStartDateTime As Date, ByRef r_dtmEndDate As Date, ByRef r_strEndTime As String, ByRef r_dtmEndDateTime As Date, _
                ByRef r_intDurationDays As Integer, ByRef r_intDurationHours As Integer, ByRef r_intDurationMinutes As Integer)

        ' A start date equal to Nothing (Date.MinValue) means "no date". Every output is then
        ' cleared, including the start time and duration that were passed in.
        If r_dtmStartDate = Nothing Then
            r_strStartTime = ""
            r_intDurationTotal = 0

            r_dtmStartDateTime = Nothing

            r_dtmEndDate = Nothing
            r_strEndTime = ""
            r_dtmEndDateTime = Nothing

            r_intDurationDays = 0
            r_intDurationHours = 0
            r_intDurationMinutes = 0
        Else
            ' The start datetime is built by joining the date part and the time text into a string
            ' and parsing it back with CDate. It therefore depends on the formats returned by
            ' DateValue and SOLROTIA_TimeValue.
            r_dtmStartDateTime = CDate(DateValue(r_dtmStartDate) & " " & SOLROTIA_TimeValue(r_strStartTime))

            ' DateAdd with "n" adds minutes, so the end is the start plus r_intDurationTotal
            ' minutes. This may roll over into a later day.
            r_dtmEndDate = SOLROTIA_Date(DateAdd("n", r_intDurationTotal, r_dtmStartDateTime), "SHORT")
            r_strEndTime = SOLROTIA_AMPM(DateAdd("n", r_intDurationTotal, r_dtmStartDateTime), "tt")
            r_dtmEndDateTime = CDate(DateValue(r_dtmEndDate) & " " & SOLROTIA_TimeValue(r_strEndTime))

            ' The Double total is converted to Integer here. Example: 1565 minutes gives 1565 \
            ' 1440 = 1 day, leaving 125 minutes, then 125 \ 60 = 2 hours, leaving 5 minutes.
            r_intDurationMinutes = r_intDurationTotal
            r_intDurationDays = r_intDurationMinutes \ 1440
            r_intDurationMinutes = r_intDurationMinutes - (r_intDurationDays * 1440)
            r_intDurationHours = 0
            ' When the minutes left after removing whole days are zero, hours stays at 0 and no
            ' further split is needed.
            If r_intDurationMinutes <> 0 Then
                r_intDurationHours = r_intDurationMinutes \ 60
                r_intDurationMinutes = r_intDurationMinutes - (r_intDurationHours * 60)
            End If
        End If

    End Sub
#End Region

    ''' <summary>
    ''' Looks up the RowID of a contact. When the query fails or finds no row, the ContactID itself
    ''' is returned in its place.
    ''' </summary>
    Public Function GetContactsRowID(ByRef Sys As clsSystem, ByVal v_lngContactID As Long) As Long
        Dim strSQL As String = ""
        Dim arrResults As New Arrayset
        Dim lngReturn As Long

        lngReturn = v_lngContactID
        strSQL = "SELECT RowID FROM Results_Contacts WHERE ContactID = " & v_lngContactID
        If Sys.objCommonDB.OpenArraySet(strSQL, arrResults) And Not arrResults.IsEmptySet Then
            lngReturn = arrResults.DefField("RowID").Value(0)
        End If

        Return lngReturn

    End Function

    ''' <summary>
    ''' Looks up the RowID of the Results_Orders row for an invoice. When nothing is found, the
    ''' InvoiceID itself is returned in its place.
    ''' </summary>
    Public Function GetInvoicesRowID(ByRef Sys As clsSystem, ByVal v_lngInvoiceID As Long) As Long
        Dim strSQL As String = ""
        Dim arrResults As New Arrayset
        Dim lngReturn As Long

        lngReturn = v_lngInvoiceID
        strSQL = "SELECT RowID FROM Results_Orders WHERE InvoiceID = " & v_lngInvoiceID
        If Sys.objCommonDB.OpenArraySet(strSQL, arrResults) And Not arrResults.IsEmptySet Then
            lngReturn = arrResults.DefField("RowID").Value(0)
        End If

        Return lngReturn

    End Function

#Region " Attachments "
    ''' <summary>
    ''' Turns an attachment into a javascript: link that opens it in a new window, or into an alert
    ''' when its location type can't be opened from the web. When no location type is given and a
    ''' DocumentID is, the type and location are read from Results_Documents.
    ''' </summary>
    Private Function OpenAttachment(ByRef Sys As clsSystem, ByVal v_strLocationType As String, ByVal v_strLocation As String, ByVal v_lngDocumentID As Long) As String
        Dim strReturn As String = ""
        Dim strSQL As String = ""
        Dim rsTemp As New Arrayset
        Dim strLocType As String
        Dim strLocation As String
        Dim strRelLoc As String

        strLocType = v_strLocationType
        strLocation = v_strLocation
        If strLocType.Length = 0 And v_lngDocumentID > 0 Then
            strSQL = ""
            rsTemp = New Arrayset
            If v_lngDocumentID > 0 Then
                strSQL = "SELECT Location, LocationType " & _
                    "FROM Results_Documents WHERE DocumentID = " & v_lngDocumentID
                If Sys.objCommonDB.OpenArraySet(strSQL, rsTemp) Then
                    With rsTemp
                        strLocType = .DefField("LocationType").Value(0)
                        strLocation = .DefField("Location").Value(0)
                    End With
                End If
            Else
                Sys.m_strErrors = "No attachment / Document was selected -- please select one and try again!"
                GoTo FuncExit
            End If
        End If

        ' Only location types "W", "S" and "D" produce a link.
        If strLocType = "W" Or strLocType = "S" Or strLocType = "D" Then
            ' A location starting with HTTP (in any case) is used as it is. Otherwise the
            ' attachments directory prefix is removed and backslashes become slashes. For example,
            ' with DIR_ATTACHMENTS "D:\Files\", the location "D:\Files\Docs\a.pdf" becomes
            ' SWServerName & "_Attachments/Docs/a.pdf".
            If Left(strLocation, 4).ToUpper = "HTTP" Then
                strReturn = strLocation
            Else
                strRelLoc = strLocation.Replace(Sys.Value("DIR_ATTACHMENTS"), "")
                strRelLoc = strRelLoc.Replace("\", "/")
                strReturn = Sys.SWServerName & "_Attachments/" & strRelLoc
            End If
            ' Backslashes are escaped first, so that the backslashes added for quotes are not
            ' doubled. Single quotes become \' so the URL stays inside the single-quoted
            ' JavaScript string, and double quotes become \x22.
            strReturn = "javascript:window.open('" & strReturn.Replace("\", "\\").Replace("'", "\'").Replace("""", "\x22") & "');"
        Else
            strReturn = "javascript:alert('Cannot open file from web.')"
        End If
FuncExit:
        Return strReturn
    End Function
#End Region

#End Region

End Module
