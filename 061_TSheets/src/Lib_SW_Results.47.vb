' Provides activity and record helpers that share the Sys object: its database object runs every
' query, its session holds the NoMenu, WAM and NewActivityWindow flags, and its m_strErrors string
' carries conflict details and messages back to the caller. ConflictAppt finds time overlaps for
' one assignee. GetDefaultsForActivities returns a one-row set of activity defaults in which each
' flag is forced to a fixed set of values. DetermineActivityDateTimeValues turns a start and a
' duration in minutes into end values and a days/hours/minutes split. The remaining functions
' decide child-window display, map IDs to RowIDs and build a javascript link for a stored
' attachment.
Imports Telerik.Web.UI.Calendar.Serialization
Imports Telerik.Web.UI.Calendar
Imports CommonSystem
Imports System.Web.UI
Imports System.IO

Partial Public Module Lib_SW_Results

    'v_dteStartDate=the start time of the original appointment
    'v_dteEndDate
    'v_lngActivityID = the ActivityID of appointment being checked.
    'v_strAssignedTo is the AssignedToID
    'Function determines if a conflict exists and returns TRUE when it does.
    Public Function ConflictAppt(ByRef Sys As clsSystem, ByVal v_dteStartDate As Date, ByVal v_dteEndDate As Date, ByVal v_lngActivityID As Integer, ByVal v_strAssignedTo As String, Optional ByVal CompletedOnly As Boolean = False) As Boolean
        ' Conflict becomes True only when the query succeeds and returns at least one row, so a
        ' failed query also reports no conflict.
        Dim Conflict As Boolean = False
        Dim WhereClause As String
        Dim strEnd As String
        Dim strStart As String
        ' An empty or Nothing assignee skips the check entirely and returns False without
        ' querying.
        If String.IsNullOrEmpty(v_strAssignedTo) = True Then Return False
        ' Both strings are placed into the SQL without added quotes, so SQLDate must already
        ' return a complete SQL date expression.
        strStart = Utility.SQLDate(DateFormatEnum.Standard, v_dteStartDate, v_dteStartDate)
        strEnd = Utility.SQLDate(DateFormatEnum.Standard, v_dteEndDate, v_dteEndDate)

        ' The four OR groups catch an existing row that starts strictly inside the new window,
        ' starts before it and ends after its start, lies wholly inside it, or covers it. For a
        ' new 10:00-11:00 slot, 9:30-10:30 matches the second group. 11:00-12:00 and 9:00-10:00
        ' match none because of the strict comparisons, so back-to-back appointments do not
        ' conflict.
        WhereClause = "SELECT Distinct(ActivityID), StartDateTime, EndDateTime" _
             & " FROM Results_Activities" _
             & " WHERE AssignedTo = '" & Utility.ApostropheConvert(v_strAssignedTo) & "'" _
             & " AND ((StartDateTime > " & strStart & " AND StartDateTime < " & strEnd _
             & ") OR (StartDateTime < " & strStart & " AND EndDateTime > " & strStart _
             & ") OR (StartDateTime >= " & strStart & " AND EndDateTime <= " & strEnd _
             & ") OR (StartDateTime <= " & strStart & " AND EndDateTime >= " & strEnd & "))"

        ' Leaving out the appointment's own ActivityID keeps a rescheduled appointment from
        ' conflicting with itself. An ID of 0 or less adds no exclusion, which fits a new
        ' appointment.
        If v_lngActivityID > 0 Then WhereClause &= " AND ActivityID <> " & v_lngActivityID
        ' With CompletedOnly, only rows whose Completed column is 'Y' count as conflicts.
        If CompletedOnly Then WhereClause &= " AND Completed = 'Y' "

        Dim ds As DataSet = New DataSet
        If Sys.objCommonDB.OpenDataSet(WhereClause.ToString, ds, "Conflicts") Then
            For Each r As DataRow In ds.Tables(0).Rows
                ' Each conflicting row is appended to Sys.m_strErrors as "ID,start,end|" without
                ' clearing earlier text, so a caller can split on "|" and then ","; two conflicts
                ' give e.g. "12,start,end|15,start,end|".
                Sys.m_strErrors &= CStr(Utility.CC(r.Item("ActivityID"))) & "," & CStr(Utility.CC(r.Item("StartDateTime"))) & "," & CStr(Utility.CC(r.Item("EndDateTime"))) & "|" '19989
                Conflict = True
            Next
        End If
        Return Conflict

    End Function

    ''' <summary>
    ''' Always returns a single-row set. The hard-coded defaults are used when the query fails or
    ''' finds no row for the code. Otherwise the stored row has its date, time and assignee codes
    ''' resolved and every flag normalised.
    ''' </summary>
    Public Function GetDefaultsForActivities(ByRef Sys As clsSystem, ByVal v_strActivityType As String) As Arrayset

        Dim l_strSQL As String
        Dim l_ado_RSparent As New Arrayset
        Dim l_dtmDateDefaultsToAssign As Date

        'initializing definitions
        l_dtmDateDefaultsToAssign = Nothing

        'querying to get data
        l_strSQL = "SELECT Code AS ActivityType, DefaultCompleted, DefaultPriority, DefaultStartDate, DefaultStartDateCode" _
             & ", DefaultStartTime, DefaultStartTimeCode, DefaultDescription, DefaultDurationTotal, DefaultAllDayActivity" _
             & ", DefaultAssignedTo, DefaultAssignedToFixed, DefaultBillQuantity, DefaultBillable, DefaultProductCode" _
             & ", DefaultOverrideProductPrice, DefaultBillUnitPrice, DefaultShowInCalendar, DefaultColorInCalendar" _
             & ", DefaultShowInTaskPad, DefaultShowLinkedInfo, DefaultAlarmIsSet, DefaultNotes, DocumentID, EventID" _
             & " FROM Lookup_ActivityTypes" _
             & " WHERE Code = '" & ResultsCommon.sqlEncode(v_strActivityType) & "'"

        If Sys.objCommonDB.OpenArraySet(l_strSQL, l_ado_RSparent) Then 'If Opened Successfully

            'set defaults if no values returned from sql
            If l_ado_RSparent.IsEmptySet Then
                ' This block matches the one in the query-failure branch below, so a change here
                ' should be repeated there. ActivityType is set to "" rather than to the requested
                ' code.
                l_ado_RSparent.AddNew()
                l_ado_RSparent.DefField("ActivityType").Value(-1) = ""
                l_ado_RSparent.DefField("DefaultCompleted").Value(-1) = "N"
                l_ado_RSparent.DefField("DefaultPriority").Value(-1) = "N"
                l_ado_RSparent.DefField("DefaultStartDate").Value(-1) = SOLROTIA_Date(Nothing, "SHORT")
                l_ado_RSparent.DefField("DefaultStartTime").Value(-1) = SOLROTIA_AMPM(SOLROTIA_TimeValue(Now()), "tt")
                ' Duration is in minutes, as DetermineActivityDateTimeValues adds it with the "n"
                ' interval. 15 is also the fallback used for a stored non-numeric duration.
                l_ado_RSparent.DefField("DefaultDurationTotal").Value(-1) = 15
                l_ado_RSparent.DefField("DefaultAllDayActivity").Value(-1) = "N"
                l_ado_RSparent.DefField("DefaultDescription").Value(-1) = ""
                l_ado_RSparent.DefField("DefaultAssignedTo").Value(-1) = Sys.objSecurity.ProperUserID
                l_ado_RSparent.DefField("DefaultBillable").Value(-1) = "N"
                l_ado_RSparent.DefField("DefaultBillQuantity").Value(-1) = 0
                l_ado_RSparent.DefField("DefaultProductCode").Value(-1) = ""
                l_ado_RSparent.DefField("DefaultOverrideProductPrice").Value(-1) = "N"
                l_ado_RSparent.DefField("DefaultBillUnitPrice").Value(-1) = 0.0
                l_ado_RSparent.DefField("DefaultShowInCalendar").Value(-1) = "Y"
                l_ado_RSparent.DefField("DefaultShowInTaskPad").Value(-1) = "N"
                l_ado_RSparent.DefField("DefaultShowLinkedInfo").Value(-1) = "N"
                l_ado_RSparent.DefField("DefaultColorInCalendar").Value(-1) = 0
                l_ado_RSparent.DefField("DefaultAlarmIsSet").Value(-1) = "N"
                l_ado_RSparent.DefField("EventID").Value(-1) = 0
                l_ado_RSparent.DefField("DocumentID").Value(-1) = 0
                l_ado_RSparent.DefField("DefaultNotes").Value(-1) = ""

            Else

                'determine if default should be based on a fixed date, system date, or blank
                Select Case l_ado_RSparent.DefField("DefaultStartDateCode").Value(-1).ToString
                    ' "F" reformats the stored fixed date. "B" writes l_dtmDateDefaultsToAssign,
                    ' which is Nothing, i.e. the default Date value. Any other code, including
                    ' empty, uses the same call as the no-row path.
                    Case "F"
                        l_ado_RSparent.DefField("DefaultStartDate").Value(-1) = SOLROTIA_Date(l_ado_RSparent.DefField("DefaultStartDate").Value(-1), "SHORT")
                    Case "B"
                        l_ado_RSparent.DefField("DefaultStartDate").Value(-1) = l_dtmDateDefaultsToAssign
                    Case Else
                        l_ado_RSparent.DefField("DefaultStartDate").Value(-1) = SOLROTIA_Date(Nothing, "SHORT")
                End Select

                'determine if default should be based on a fixed time, system time, or blank
                Select Case l_ado_RSparent.DefField("DefaultStartTimeCode").Value(-1).ToString
                    ' "F" formats the stored time, "B" leaves an empty string, and anything else
                    ' uses the current time as in the no-row path.
                    Case "F"
                        l_ado_RSparent.DefField("DefaultStartTime").Value(-1) = SOLROTIA_AMPM(l_ado_RSparent.DefField("DefaultStartTime").Value(-1), "tt")
                    Case "B"
                        l_ado_RSparent.DefField("DefaultStartTime").Value(-1) = ""
                    Case Else
                        l_ado_RSparent.DefField("DefaultStartTime").Value(-1) = SOLROTIA_AMPM(SOLROTIA_TimeValue(Now()), "tt")
                End Select

                'determine if default should be based on the logged in user, a fixed user, or blank
                Select Case l_ado_RSparent.DefField("DefaultAssignedTo").Value(-1).ToString
                    Case "F"
                        l_ado_RSparent.DefField("DefaultAssignedTo").Value(-1) = l_ado_RSparent.DefField("DefaultAssignedToFixed").Value(-1)
                    Case "B"
                        l_ado_RSparent.DefField("DefaultAssignedTo").Value(-1) = " "
                    Case Else
                        l_ado_RSparent.DefField("DefaultAssignedTo").Value(-1) = Sys.objSecurity.ProperUserID
                End Select

                'set the Defaults if nothing is present or wrong
                If l_ado_RSparent.DefField("DefaultCompleted").Value(-1) Is Nothing Or l_ado_RSparent.DefField("DefaultCompleted").Value(-1) <> "Y" Then
                    l_ado_RSparent.DefField("DefaultCompleted").Value(-1) = "N"
                End If

                ' Priority keeps only "H" or "L". Any other value, such as "M" or "", becomes "N".
                If l_ado_RSparent.DefField("DefaultPriority").Value(-1) Is Nothing Or (l_ado_RSparent.DefField("DefaultPriority").Value(-1) <> "H" And l_ado_RSparent.DefField("DefaultPriority").Value(-1) <> "L") Then
                    l_ado_RSparent.DefField("DefaultPriority").Value(-1) = "N"
                End If
                ' Numeric text such as "30" is kept as it is, while "" or "abc" becomes 15.
                If l_ado_RSparent.DefField("DefaultDurationTotal").Value(-1) Is Nothing Or (Not IsNumeric(l_ado_RSparent.DefField("DefaultDurationTotal").Value(-1))) Then
                    'no duration total means measure time standard
                    l_ado_RSparent.DefField("DefaultDurationTotal").Value(-1) = 15
                End If
                If l_ado_RSparent.DefField("DefaultAllDayActivity").Value(-1) Is Nothing Or l_ado_RSparent.DefField("DefaultAllDayActivity").Value(-1) <> "Y" Then
                    l_ado_RSparent.DefField("DefaultAllDayActivity").Value(-1) = "N"
                End If
                If l_ado_RSparent.DefField("DefaultDescription").Value(-1) Is Nothing Then
                    l_ado_RSparent.DefField("DefaultDescription").Value(-1) = ""
                End If
                If l_ado_RSparent.DefField("DefaultBillable").Value(-1) Is Nothing Or l_ado_RSparent.DefField("DefaultBillable").Value(-1) <> "Y" Then
                    l_ado_RSparent.DefField("DefaultBillable").Value(-1) = "N"
                End If

                If l_ado_RSparent.DefField("DefaultBillQuantity").Value(-1) Is Nothing Or (Not IsNumeric(l_ado_RSparent.DefField("DefaultBillQuantity").Value(-1))) Then
                    l_ado_RSparent.DefField("DefaultBillQuantity").Value(-1) = 0
                End If
                If l_ado_RSparent.DefField("DefaultProductCode").Value(-1) Is Nothing Then
                    l_ado_RSparent.DefField("DefaultProductCode").Value(-1) = ""
                End If
                If l_ado_RSparent.DefField("DefaultOverrideProductPrice").Value(-1) Is Nothing Or l_ado_RSparent.DefField("DefaultOverrideProductPrice").Value(-1) <> "Y" Then
                    l_ado_RSparent.DefField("DefaultOverrideProductPrice").Value(-1) = "N"
                End If
                If l_ado_RSparent.DefField("DefaultBillUnitPrice").Value(-1) Is Nothing Or (Not IsNumeric(l_ado_RSparent.DefField("DefaultBillUnitPrice").Value(-1))) Then
                    l_ado_RSparent.DefField("DefaultBillUnitPrice").Value(-1) = 0.0
                End If
                ' A missing stored ShowInCalendar becomes "N" here, although the no-row and
                ' failure paths default it to "Y".
                If l_ado_RSparent.DefField("DefaultShowInCalendar").Value(-1) Is Nothing Or l_ado_RSparent.DefField("DefaultShowInCalendar").Value(-1) <> "Y" Then
                    l_ado_RSparent.DefField("DefaultShowInCalendar").Value(-1) = "N"
                End If
                If l_ado_RSparent.DefField("DefaultShowInTaskPad").Value(-1) Is Nothing Or l_ado_RSparent.DefField("DefaultShowInTaskPad").Value(-1) <> "Y" Then
                    l_ado_RSparent.DefField("DefaultShowInTaskPad").Value(-1) = "N"
                End If
                If l_ado_RSparent.DefField("DefaultShowLinkedInfo").Value(-1) Is Nothing Or l_ado_RSparent.DefField("DefaultShowLinkedInfo").Value(-1) <> "Y" Then
                    l_ado_RSparent.DefField("DefaultShowLinkedInfo").Value(-1) = "N"
                End If
                If l_ado_RSparent.DefField("DefaultColorInCalendar").Value(-1) Is Nothing Or (Not IsNumeric(l_ado_RSparent.DefField("DefaultColorInCalendar").Value(-1))) Then
                    l_ado_RSparent.DefField("DefaultColorInCalendar").Value(-1) = 0
                End If
                If l_ado_RSparent.DefField("DefaultAlarmIsSet").Value(-1) Is Nothing Or l_ado_RSparent.DefField("DefaultAlarmIsSet").Value(-1) <> "Y" Then
                    l_ado_RSparent.DefField("DefaultAlarmIsSet").Value(-1) = "N"
                End If

                ' EventID and DocumentID fall back to 0 when missing or non-numeric. This matches
                ' the 0 that OpenAttachment treats as "no document selected".
                If l_ado_RSparent.DefField("EventID").Value(-1) Is Nothing Or (Not IsNumeric(l_ado_RSparent.DefField("EventID").Value(-1))) Then
                    l_ado_RSparent.DefField("EventID").Value(-1) = 0
                End If
                If l_ado_RSparent.DefField("DocumentID").Value(-1) Is Nothing Or (Not IsNumeric(l_ado_RSparent.DefField("DocumentID").Value(-1))) Then
                    l_ado_RSparent.DefField("DocumentID").Value(-1) = 0
                End If
                If l_ado_RSparent.DefField("DefaultNotes").Value(-1) Is Nothing Then
                    l_ado_RSparent.DefField("DefaultNotes").Value(-1) = ""
                End If
            End If
            GetDefaultsForActivities = l_ado_RSparent
        Else
            ' A failed query yields the same hard-coded defaults as an empty result, so callers
            ' cannot tell the two apart.
            l_ado_RSparent.AddNew()
            l_ado_RSparent.DefField("ActivityType").Value(-1) = ""
            l_ado_RSparent.DefField("DefaultCompleted").Value(-1) = "N"
            l_ado_RSparent.DefField("DefaultPriority").Value(-1) = "N"
            l_ado_RSparent.DefField("DefaultStartDate").Value(-1) = SOLROTIA_Date(Nothing, "SHORT")
            l_ado_RSparent.DefField("DefaultStartTime").Value(-1) = SOLROTIA_AMPM(SOLROTIA_TimeValue(Now()), "tt")
            l_ado_RSparent.DefField("DefaultDurationTotal").Value(-1) = 15
            l_ado_RSparent.DefField("DefaultAllDayActivity").Value(-1) = "N"
            l_ado_RSparent.DefField("DefaultDescription").Value(-1) = ""
            l_ado_RSparent.DefField("DefaultAssignedTo").Value(-1) = Sys.objSecurity.ProperUserID
            l_ado_RSparent.DefField("DefaultBillable").Value(-1) = "N"
            l_ado_RSparent.DefField("DefaultBillQuantity").Value(-1) = 0
            l_ado_RSparent.DefField("DefaultProductCode").Value(-1) = ""
            l_ado_RSparent.DefField("DefaultOverrideProductPrice").Value(-1) = "N"
            l_ado_RSparent.DefField("DefaultBillUnitPrice").Value(-1) = 0.0
            l_ado_RSparent.DefField("DefaultShowInCalendar").Value(-1) = "Y"
            l_ado_RSparent.DefField("DefaultShowInTaskPad").Value(-1) = "N"
            l_ado_RSparent.DefField("DefaultShowLinkedInfo").Value(-1) = "N"
            l_ado_RSparent.DefField("DefaultColorInCalendar").Value(-1) = 0
            l_ado_RSparent.DefField("DefaultAlarmIsSet").Value(-1) = "N"
            l_ado_RSparent.DefField("EventID").Value(-1) = 0
            l_ado_RSparent.DefField("DocumentID").Value(-1) = 0
            l_ado_RSparent.DefField("DefaultNotes").Value(-1) = ""
            GetDefaultsForActivities = l_ado_RSparent

        End If

    End Function


    ''' <summary>
    ''' Returns True when the page should show as a child window without the menu. The ElseIf chain
    ''' is checked in order and the first match decides. Some branches also write NoMenu into the
    ''' session, which changes the outcome of later calls.
    ''' </summary>
    Function ApplyChildWindowSettings(ByRef Sys As clsSystem, ByVal v_lngTableNumber As Long, Optional ByVal MenuCookie As Boolean = False, Optional ByVal SWScreen As Boolean = True) As Boolean
        Dim NewApplyChildWindowSettings As Boolean = False
        ' Table 137 ends the chain, so when FormOnly is False the result stays False even if
        ' NoMenu is "TRUE" in the session.
        If v_lngTableNumber = 137 Then
            'Send to client window
            If Sys.FormOnly Then NewApplyChildWindowSettings = True
        ElseIf (v_lngTableNumber = 64 Or v_lngTableNumber = 65 Or v_lngTableNumber = 81) AndAlso Sys.FormOnly Then
            NewApplyChildWindowSettings = True

        ElseIf Utility.CC(Sys.WebParent.XSession()("NoMenu")) = "TRUE" Then
            NewApplyChildWindowSettings = True

        ElseIf Utility.NC(UtilityWeb.GetCgiValue(Sys, "MsgID")) > 0 Then
            NewApplyChildWindowSettings = True
            ' Storing NoMenu makes later requests take the branch above even when they carry no
            ' MsgID.
            Sys.WebParent.XSession()("NoMenu") = "TRUE"

        ElseIf v_lngTableNumber = 57 Then
            ' When NewActivityWindow is not "Y" or FormOnly is False, NoMenu is cleared only when
            ' WAM is empty. With WAM set, the session is left unchanged and the result is False.
            If Sys.WebParent.XSession.Value("NewActivityWindow") = "Y" And Sys.FormOnly Then
                NewApplyChildWindowSettings = True
                Sys.WebParent.XSession()("NoMenu") = "TRUE"
            ElseIf Sys.WebParent.XSession()("WAM") = "" Then
                NewApplyChildWindowSettings = False
                Sys.WebParent.XSession()("NoMenu") = ""
            End If
        Else
            ' This branch changes nothing, so any other table number that reaches it returns
            ' False.
            If Sys.WebParent.XSession()("WAM") = "TRUE" Then
                'Do nothing Navigator.aspx Javascript function calls Child windows Attachments or Activities
            End If
        End If
        Return NewApplyChildWindowSettings

    End Function

    ''' <summary>
    ''' An empty string, or Nothing (which VB compares equal to ""), gives 0. Other text converts
    ''' implicitly, so non-numeric input such as "abc" throws InvalidCastException.
    ''' </summary>
    Public Function StringToDBL(ByVal StringValue As String) As Double
        Dim Ret As Double
        If StringValue = "" Then
            Ret = 0.0
        Else
            Ret = StringValue
        End If
        Return Ret
    End Function

    ''' <summary>
    ''' Works only through ByRef arguments. It needs the start date, the start time text and the
    ''' duration in minutes as input, then fills the combined start, the end date, time and
    ''' datetime, and the duration split.
    ''' </summary>
    Friend Sub DetermineActivityDateTimeValues( _
                            ByRef r_dtmStartDate As Date _
                          , ByRef r_strStartTime As String _
                          , ByRef r_intDurationTotal As Double _
                          , ByRef r_dtmStartDateTime As Date _
                          , ByRef r_dtmEndDate As Date _
                          , ByRef r_strEndTime As String _
                          , ByRef r_dtmEndDateTime As Date _
                          , ByRef r_intDurationDays As Integer _
                          , ByRef r_intDurationHours As Integer _
                          , ByRef r_intDurationMinutes As Integer)

        'setting definitions to initial values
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
            'Combine the start date and time, and end date and time
            r_dtmStartDateTime = DateValue(CStr(r_dtmStartDate)) & " " & SOLROTIA_TimeValue(r_strStartTime)
            ' End date and end time come from the same minute sum. For example, 23:30 plus 90
            ' minutes gives the next day's date and 1:00 AM.
            r_dtmEndDate = SOLROTIA_Date(DateAdd("n", r_intDurationTotal, r_dtmStartDateTime), "SHORT")
            r_strEndTime = SOLROTIA_AMPM(CStr(DateAdd("n", r_intDurationTotal, r_dtmStartDateTime)), "tt")
            r_dtmEndDateTime = DateValue(CStr(r_dtmEndDate)) & " " & SOLROTIA_TimeValue(r_strEndTime)
            '
            ' Create days / hours / minutes from r_intDurationTotal
            '
            r_intDurationMinutes = CInt(r_intDurationTotal)
            ' Example: 1530 minutes gives 1 day with 90 left, then 1 hour and 30 minutes.
            r_intDurationDays = r_intDurationMinutes \ 1440
            r_intDurationMinutes = r_intDurationMinutes - (r_intDurationDays * 1440)
            r_intDurationHours = 0
            ' When the remainder is 0, hours stay at the 0 set above and minutes stay 0, which is
            ' the same result the division would give.
            If r_intDurationMinutes <> 0 Then
                r_intDurationHours = r_intDurationMinutes \ 60
                r_intDurationMinutes = r_intDurationMinutes - (r_intDurationHours * 60)
            End If
        End If
    End Sub

    ''' <summary>
    ''' When the query fails or finds no contact, the ContactID itself is returned, so the caller
    ''' gets the input back instead of a RowID.
    ''' </summary>
    Public Function GetContactsRowID(ByRef Sys As clsSystem, ByVal v_lngContactID As Long) As Long
        Dim StrSql As String = ""
        Dim objRs As New Arrayset
        Dim RowID As Long
        RowID = v_lngContactID
        StrSql = "SELECT RowID FROM Results_Contacts WHERE ContactID = " & v_lngContactID
        If Sys.objCommonDB.OpenArraySet(StrSql, objRs) Then
            If Not objRs.IsEmptySet Then
                RowID = objRs.DefField("RowID").Value(-1)
            End If
        End If
        Return RowID
    End Function
    ''' <summary>
    ''' Same lookup as GetContactsRowID but against Results_Orders. A missing invoice also returns
    ''' the InvoiceID unchanged.
    ''' </summary>
    Public Function GetInvoicesRowID(ByRef Sys As clsSystem, ByVal v_lngInvoiceID As Long) As Long
        Dim StrSql As String = ""
        Dim objRs As New Arrayset
        Dim RowID As Long
        RowID = v_lngInvoiceID
        StrSql = "SELECT RowID FROM Results_Orders WHERE InvoiceID = " & v_lngInvoiceID
        If Sys.objCommonDB.OpenArraySet(StrSql, objRs) Then
            If Not objRs.IsEmptySet Then
                RowID = objRs.DefField("RowID").Value(-1)
            End If
        End If
        Return RowID
    End Function

    ''' <summary>
    ''' Returns a javascript: string that opens the document in a new window or shows an alert. The
    ''' location values passed in are used only if the document query fails, because a successful
    ''' query overwrites them.
    ''' </summary>
    Private Function OpenAttachment(ByRef Sys As clsSystem, ByVal v_strLocationType As String, ByVal v_strLocation As String, ByVal v_lngDocumentID As Long) As String
        Dim strJavScript As String = ""

        Dim l_strLocationType As String = v_strLocationType
        Dim l_strLocation As String = v_strLocation
        Dim strType As String = String.Empty
        Dim l_intQuoteID As Integer = 0
        Dim strSql As String = ""
        Dim objRs As New Arrayset
        If v_lngDocumentID > 0 Then
            strSql = "SELECT Location, LocationType, DocumentType, QuoteID FROM Results_Documents WHERE DocumentID = " & v_lngDocumentID
            If Sys.objCommonDB.OpenArraySet(strSql, objRs) Then
                With objRs
                    l_strLocationType = .DefField("LocationType").Value(-1)
                    l_strLocation = .DefField("Location").Value(-1)
                    strType = .DefField("DocumentType").Value(-1)
                    l_intQuoteID = .DefField("QuoteID").Value(-1)
                End With
            End If
        Else
            ' This assignment replaces any earlier text in m_strErrors rather than appending, and
            ' the empty return tells the caller nothing was built.
            Sys.m_strErrors = "No attachment / Document was selected -- please select one and try again!"
            Return strJavScript
        End If

        ' Location types W, S and D produce a window.open link, and any other type produces the
        ' alert. A location starting with "http" in any case is used as is.
        If l_strLocationType = "W" Or l_strLocationType = "S" Or l_strLocationType = "D" Then
            If Microsoft.VisualBasic.Left(l_strLocation, 4).ToUpper = "HTTP" Then
                strJavScript = l_strLocation
            Else
                ' A local path has the configured attachments directory removed and backslashes
                ' turned to slashes. For example, with DIR_ATTACHMENTS "C:\Att\" and location
                ' "C:\Att\a\b.pdf", the path becomes SWServerName & "/_Attachments/a/b.pdf".
                Dim str As String = l_strLocation.Replace(Sys.Value("DIR_ATTACHMENTS"), "")
                str = str.Replace("\", "/")
                strJavScript = Sys.SWServerName & "/_Attachments/" & str
            End If
            ' Backslashes are doubled first so that the backslashes added for quotes are not
            ' doubled again. Single quotes are escaped so they cannot end the JavaScript string,
            ' and double quotes become \x22 so no literal double quote appears in the output.
            strJavScript = "javascript:window.open('" & strJavScript.Replace("\", "\\").Replace("'", "\'").Replace("""", "\x22") & "');"
        Else
            strJavScript = "javascript:alert('Cannot open file from web.')"
        End If
        Return strJavScript
    End Function

End Module
