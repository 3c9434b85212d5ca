' Turns the per-user Quick Add or Stay In Touch XML file exported from Outlook into Results
' records: contacts and associates, appointments and tasks, email activities, or contact field
' updates. ProcessQuickAdd calls ReadXML, which picks the command and edit options out of the file
' and loads the whole file text into the global g_strXmlResponse. It then hands off to one
' QuickAdd handler. Each handler parses the XML into a table where Tbl(0, 0) holds the row count,
' WhatCol maps a tag to a column, and rows 1 to n hold the items. StoreInArray writes derived Gen
' values into each row before the row becomes SQL. GetIDsBasedOnFrom resolves email addresses to
' contact and associate IDs for the appointment and email paths.
Imports CommonDBLayer
Imports ResultsServer
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Module QuickAddMod

    ''' <summary>
    ''' Set once PointToRedemptionDLLs has assigned the DLL paths, so later calls in the same
    ''' process return at once.
    ''' </summary>
    Private mblnPointToRedemptionDone As Boolean

    ''' <summary>
    ''' Splits the phone number in the column named by description into a number part and an
    ''' extension part, and stores them in that row's GenPhones&lt;description&gt; Phone and Ext
    ''' columns. It cuts at the first "EXT" (any case) or, failing that, at the first " x".
    ''' </summary>
    Public Sub BreakPhoneExtension(ByVal row As Integer, ByRef r_strTbl(,) As String, ByVal description As String)
        ' Arrays are reference types, so strTbl is the same array as r_strTbl; reads go through
        ' one name and writes through the other.
        Dim strTbl(,) As String = r_strTbl

        Dim i As Integer
        Dim temp As String
        Dim strExt As String

        ' The column tag is built from description, so "Business" reads <PhoneBusiness> and the
        ' results go to <GenPhonesBusiness><Phone> and <GenPhonesBusiness><Ext>.
        temp = strTbl(WhatCol(r_strTbl, "<Phone" & description & ">"), row)
        ' Example: "555-1234 ext 12" gives i = 10, so the extension is Trim(Mid(temp, 13)) = "12"
        ' and the number is Trim(Left(temp, 9)) = "555-1234".
        i = InStr(UCase(temp), "EXT")
        If i = 0 Then
            ' Appending " x" makes the search always succeed. For "555-1234 x12", i = 9, giving
            ' extension "12". With no marker at all, i is Len(temp) + 1, so the extension comes
            ' out empty and the whole trimmed value stays as the number.
            i = InStr(temp & " x", " x")
            strExt = Trim(Mid(temp, i + 2))
            temp = Trim(Left(temp, i - 1))
        Else
            ' Three characters are skipped here because "EXT" is three letters long, while the "
            ' x" branch skips two.
            strExt = Trim(Mid(temp, i + 3))
            temp = Trim(Left(temp, i - 1))
        End If
        ' The row index is passed in parentheses, which forces a copy, so StoreInArray cannot
        ' change the caller's row variable.
        StoreInArray((row), "<GenPhones" & description & "><Phone>", temp, r_strTbl)
        StoreInArray((row), "<GenPhones" & description & "><Ext>", strExt, r_strTbl)
    End Sub

    ''' <summary>
    ''' Reads every activity type and flattens it into one caret-delimited, upper-cased string for
    ''' IsCategoryAnActivityType. QuickAddAppt builds it once and passes it to that check for every
    ''' category it sees.
    ''' </summary>
    Public Function GetActivityTypesString() As String
        Dim sMyString As String
        Dim rstActivityTypes As Object = Nothing
        Dim I As Integer
        Dim strResult As String = ""

        sMyString = "SELECT Description, BusinessCategory, Code FROM Lookup_ActivityTypes"
        ' OpenSQL fills rstActivityTypes as a 2-D array indexed (row, column) in the order
        ' Description, BusinessCategory, Code.
        If CommonDB.OpenSQL(sMyString, rstActivityTypes) = True Then
            strResult = "^"
            For I = 0 To UBound(rstActivityTypes)
                ' Each row adds "Description^Category^Description (Category)^~^Code^". A row
                ' ("Call", "Sales", "C1") therefore adds "Call^Sales^Call (Sales)^~^C1^" after the
                ' leading caret, and the whole string is then upper-cased to "^CALL^SALES^CALL
                ' (SALES)^~^C1^".
                strResult = strResult & rstActivityTypes(I, 0) & "^" & rstActivityTypes(I, 1)
                strResult = strResult & "^" & rstActivityTypes(I, 0) & " (" & rstActivityTypes(I, 1) & ")^"
                strResult = strResult & "~^" & rstActivityTypes(I, 2) & "^"
            Next
        Else
            ' When the query fails the caller still gets a non-empty, caret-delimited string, just
            ' with no entries in it.
            strResult = "^^"
        End If

        Return UCase(strResult)
    End Function

    ''' <summary>
    ''' Resolves the first address in r_strFrom to IDs. It tries associate email fields first, then
    ''' contact email fields, then a Website LIKE match on the domain. The IDs are returned through
    ''' the ByRef arguments; the string return value is always empty. When r_strContactIDs holds an
    ''' explicit ID list, a matched contact ID is removed from it, so the caller can tell which
    ''' listed IDs are still unused.
    ''' </summary>
    Public Function GetIDsBasedOnFrom(ByVal r_strFrom As Object, ByRef r_lngContactID As Object, ByRef r_lngAssociateID As Object, Optional ByRef r_strContactIDs As Object = Nothing) As String
        Dim sRtn As String
        Dim rst As Object = Nothing
        Dim sMyString As String

        sRtn = ""

        'Contact IDs found in this route will be a comma delimited list in r_strContactIDs
        'r_lngContactID = the last contact ID found, in case other funcs. needed to treat any
        'contact ID different from the others.
        'Notice that r_strContactIDs is a list with commas around each ID as it is
        'passed in to facilitate a InStr for the ID search
        r_lngContactID = 0
        ' Wrapping the list in commas lets every ID be found as ",id," without matching part of a
        ' longer number. For example, ",12,34," contains ",34," but not ",3,".
        r_strContactIDs = "," & r_strContactIDs & ","

        'Only the first address of a semicolon delimited list is used
        r_strFrom = Left(r_strFrom, InStr(r_strFrom & ";", ";") - 1)

        'If the string is a number don't even look, return contact ID
        If IsNumeric(r_strFrom) Then
            ' A numeric entry is taken as the contact ID itself, with no database lookup. The
            ' email path relies on this after it turns its contact ID list into
            ' semicolon-separated entries. r_lngAssociateID is left as the caller passed it.
            r_lngContactID = Val(r_strFrom)
            ' Removes the commas added above so the list goes back unchanged.
            r_strContactIDs = Mid(r_strContactIDs, 2, Len(r_strContactIDs) - 2)
            Return sRtn
        End If

        ' Cleared only on the address path, after the numeric shortcut has returned.
        r_lngAssociateID = 0

        Dim intPointAfterAt As Short
        Dim Restrictions As String
        ' Record restrictions for the current user are ANDed onto each contact query below, so
        ' addresses on rows the user may not see do not match.
        Restrictions = Trim(SWResults.GetRecordRestrictions(G_con_intTableContacts, ""))
        If Len(Restrictions) > 0 Then
            Restrictions = " and " & Restrictions
        End If

        Dim RestrictionsA As String
        RestrictionsA = Trim(SWResults.GetRecordRestrictions(G_con_intTableContactAssociates, ""))
        If Len(RestrictionsA) > 0 Then
            RestrictionsA = " and " & RestrictionsA
        End If

        'r_lngAssociateID specifies the ID of the last associate found, but there may be many
        'It is too likely that an EMail address may be assigned to a contact record as well as one of its associates.  To see if it exists as an associate, check first.

        sMyString = "Select AssociateID, ContactID from Results_ContactAssociates "
        ' The same address is compared against EMail, EMail2 and IMAddress; SQLString quotes it as
        ' a literal.
        sMyString = sMyString & "Where ( EMail = " & SQLString(r_strFrom) & " or EMail2 = " & SQLString(r_strFrom) & " or IMAddress = " & SQLString(r_strFrom) & ") "
        sMyString = sMyString & RestrictionsA
        sMyString = sMyString & " Order By ContactID Desc"

        ' OpenSQL returns a non-array when there are no rows, which is why IsArray is checked
        ' before indexing.
        If CommonDB.OpenSQL(sMyString, rst) = True Then
            If IsArray(rst) Then
                Dim intRow As Short
                Dim intCol As Short
                ' Rows come in descending ContactID order. With no explicit list, or no match in
                ' it, the loop runs to the end, and the IDs left behind are those of the last row,
                ' which has the lowest ContactID. A row whose contact is in the list stops the
                ' loop with that row's IDs.
                For intRow = 0 To UBound(rst)
                    r_lngAssociateID = rst(intRow, 0)
                    r_lngContactID = rst(intRow, 1)
                    ' Trim on the numeric ID turns it into text, so it can be searched for inside
                    ' the comma-wrapped list.
                    intCol = InStr(r_strContactIDs, "," & Trim(r_lngContactID) & ",")
                    If intCol > 0 Then
                        ' Replacing ",id," with ",," removes the ID but keeps the comma pair, so
                        ' the neighbours stay delimited. ",5,7," becomes ",,7,".
                        r_strContactIDs = Replace(r_strContactIDs, "," & Trim(r_lngContactID) & ",", ",,")
                        Exit For
                    End If
                Next
            End If
        End If

        ' The contact table is searched only when no associate matched, because an address stored
        ' on both a contact and one of its associates should resolve to the associate.
        If r_lngContactID = 0 Then
            sMyString = "Select ContactID from Results_Contacts "
            sMyString = sMyString & "Where ( EMail = " & SQLString(r_strFrom) & " or EMail2 = " & SQLString(r_strFrom) & " or IMAddress = " & SQLString(r_strFrom) & ") "
            sMyString = sMyString & Restrictions
            sMyString = sMyString & " Order By ContactID Desc"
            If CommonDB.OpenSQL(sMyString, rst) = True Then
                If IsArray(rst) Then
                    Dim intRow As Short
                    Dim intCol As Short
                    For intRow = 0 To UBound(rst)
                        r_lngContactID = rst(intRow, 0)
                        intCol = InStr(r_strContactIDs, "," & Trim(r_lngContactID) & ",")
                        If intCol > 0 Then
                            ' Here the match becomes a single comma. ",5,7," becomes ",7,", which
                            ' is still wrapped for the unwrapping step below.
                            r_strContactIDs = Replace(r_strContactIDs, "," & Trim(r_lngContactID) & ",", ",")
                            Exit For
                        End If
                    Next
                End If

            End If
        End If

        ' As a last resort the domain is matched against the contact's Website. Only the contact
        ' ID is set in this branch, and the first row returned is taken with no ordering.
        If r_lngContactID = 0 Then
            'Try to find something in the domain.  SQL Functions wildcards are %, BUT for all other
            'systems the correct WildCard is *   EXTRACTS right side of AT sign and uses web field.
            intPointAfterAt = InStr(r_strFrom, "@") + 1
            r_strFrom = SWUtilities.SQLWildCard((Sys.DB_Type), False) & Mid(r_strFrom, intPointAfterAt) & SWUtilities.SQLWildCard((Sys.DB_Type), False)

            sMyString = "Select ContactID from Results_Contacts "
            sMyString = sMyString & "Where Website like " & SQLString(r_strFrom) & " "
            sMyString = sMyString & Restrictions
            ' A failed or empty query leaves the contact ID at 0, which callers treat as "not
            ' found".
            If CommonDB.OpenSQL(sMyString, rst) = True Then
                If IsArray(rst) Then
                    r_lngContactID = rst(0, 0)
                End If
            End If
        End If

        ' Strips the outer commas added on entry. A list reduced to a single comma, or to nothing,
        ' becomes "".
        If Len(r_strContactIDs) > 1 Then
            r_strContactIDs = Mid(r_strContactIDs, 2, Len(r_strContactIDs) - 2)
        Else
            r_strContactIDs = ""
        End If

        Return sRtn
    End Function

    ''' <summary>
    ''' Entry point for the Quick Add button. It reads the XML command and options, resolves the
    ''' sender for the types that need it, and hands off to one handler by command. A command of
    ''' "NADA", which ReadXML sets when the file is missing, does nothing.
    ''' </summary>
    Public Sub ProcessQuickAdd(parentForm As Form, v_blnStayInTouch As Boolean)
        Dim x As Integer
        Dim lngAssociateID As Integer
        Dim lngContactID As Integer
        Dim strTime As String = ""
        Dim strBody As String = ""
        Dim strFrom As String = ""
        Dim strSubject As String = ""
        Dim strDoWhat As String = ""
        Dim strActivityCode As String = ""
        Dim strEditEach As String = ""
        Dim strEditEachUpdate As String = ""
        Dim strMatchEMails As String = ""

        'This function is called when user pushes the QuickAdd Button.  Here
        'we merely branch to the proper action.

        Dim strOpenMultipleState As String
        ' The multiple-forms setting is saved and forced to "N" while the handlers run, and put
        ' back at the end of this sub.
        strOpenMultipleState = Sys.Configuration.OpenMultipleFormsFromRENVAREL
        Sys.Configuration.OpenMultipleFormsFromRENVAREL = "N"

        ' ReadXML must run first: it fills the options passed in here and loads g_strXmlResponse,
        ' which the handlers then parse.
        ReadXML(strDoWhat, strBody, strSubject, strTime, strFrom, strEditEach, strEditEachUpdate, strMatchEMails, v_blnStayInTouch)

        If strDoWhat <> "NADA" Then

            ' Appointment and contact imports carry their own IDs, so the sender lookup runs only
            ' for the other commands, and only when a From value was read.
            If strDoWhat <> "AddAppointment" And strDoWhat <> "AddContact" Then
                'the GetIDsBasedOnFrom is frankly a mickey mouse function.  To use it more than once
                'during a QuickAdd pass could lead to odd results.
                If strFrom <> "" Then
                    Call GetIDsBasedOnFrom(strFrom, lngContactID, lngAssociateID)
                End If
            End If

            x = 0

            ' strActivityCode is set for the two email commands but is not passed on;
            ' QuickAddEMails takes each row's DoWhat and ActivityType from the XML itself.
            If strDoWhat = "EMailInActivity" Then
                strActivityCode = "ADD_EMAIL_IN"
            End If
            If strDoWhat = "EMailOutActivity" Then
                strActivityCode = "ADD_EMAIL_SENT"
            End If

            ' "AddAppointment" only opens the activity screen in add-appointment mode; no XML rows
            ' are imported for it.
            If strDoWhat = "AddAppointment" Then

                SWResults.LoadActivityRecord("ADD_APPT")

            ElseIf strDoWhat = "AddContact" Then
                Call QuickAddContacts(strEditEach, strEditEachUpdate, strMatchEMails)

            ElseIf strDoWhat = "AddCalAppointment" Then
                Call QuickAddAppt(strEditEach, strEditEachUpdate)

            ElseIf strDoWhat = "StayInTouch" Then
                Call QuickAddStayInTouch(strEditEach, strEditEachUpdate)

            Else 'This should be emails, either in or out
                'As records are processed from XML, they will be shown in the screen if the option
                'for edit each is turned on.
                Call QuickAddEMails(parentForm, strEditEach, strEditEachUpdate)
            End If

        End If

        ' Puts the multiple-forms setting back to the value saved at the start.
        Sys.Configuration.OpenMultipleFormsFromRENVAREL = strOpenMultipleState
    End Sub

    ''' <summary>
    ''' Imports Outlook calendar appointments and tasks into Results_Activities, one per XML row. A
    ''' row that carries an existing activity ID updates that activity from the row's Gen values.
    ''' Any other row creates a new activity through LoadActivityRecord, sets its Location, and may
    ''' hand the new ID back to the Outlook item.
    ''' </summary>
    Public Sub QuickAddAppt(ByVal r_strEditEach As String, ByVal r_strEditEachUpdate As String)
        ' The table has 161 columns and one row at first; ParseXMLQuery2 receives it ByRef and
        ' fills it, with the row count in Tbl(0, 0).
        Dim Tbl(160, 0) As String
        Dim I As Integer
        Dim sCols As String = ""
        Dim sVals As String = ""
        Dim sHold As String = ""
        Dim lngActivityID As Integer
        Dim strSQL As String
        Dim strBy As String = ""
        Dim lngDuration As Integer
        Dim strDoWhat As String = ""
        Dim strStartDate As String = ""
        Dim lngAssociateID As Integer
        Dim lngBy As Integer
        Dim strBody As String
        Dim strTitle As String = ""
        Dim TagToSearchFor As String = ""
        Dim strSubject As String = ""
        Dim strEMailAddr_s As String = ""
        Dim strItemID As String = ""
        Dim dtInsert As String = ""
        Dim iReminderMinutesBeforeStart As Integer
        Dim iImportance As Integer
        Dim strPriority As String = ""
        Dim lngContactID As Integer
        Dim strFullName As String = ""
        Dim strEntryID As String = ""
        Dim strStoreID As String = ""
        Dim oOutlookHelper As OutlookHelper
        Dim activityTypes As String = ""
        Dim strCategories As String = ""
        Dim activityType As String = ""
        Dim strCompletedDate As String = ""
        Dim rstResults As CommonDBLayer.Arrayset = Nothing
        Dim strSeries As String = ""
        Dim strLocation As String = ""

        'These are used to adjust Start-End dates
        Dim dtGenStartDate As Date
        Dim strGenStartTime As String = ""
        Dim dtGenDate As Date
        Dim dtGenEndDate As Date
        Dim strGenEndTime As String = ""
        Dim dtGenEndDateTime As Date
        Dim intDurationDays As Short
        Dim intDurationHours As Short
        Dim intDurationMinutes As Short

        Call ParseXMLQuery2(Tbl)
        ' This import mode is in effect for new rows; the update branch below switches it to
        ' "QuickAppt", and it stays that way for the rest of the loop.
        g_strImportWhat = "QuickApptTask"
        ' OutlookHelper is created once and used for every non-recurring new item in the loop.
        oOutlookHelper = New OutlookHelper("Results Software")

        ' Built once before the loop so that each row's category check reuses the same list.
        activityTypes = GetActivityTypesString()

        For I = 1 To Val(Tbl(0, 0))
            ' The value in the <Mileage> column is read as the Results ActivityID of the item, if
            ' it has one.
            lngActivityID = CInt(Val(Tbl(WhatCol(Tbl, "<Mileage>"), I)))

            ' Only IDs above 1 are looked up. An ID that is not found resets to 0, which sends the
            ' row down the create path. rstResults stays open for the later reads of ContactID,
            ' AssociateID, ActivityType and Completed.
            If lngActivityID > 1 Then
                strSQL = "Select ActivityID, ContactID, AssociateID, ActivityType, Completed "
                strSQL = strSQL & " from Results_Activities WHERE ActivityID = " & lngActivityID

                If CommonDB.OpenArraySet(strSQL, rstResults) = True Then
                    If rstResults.IsEmptySet = True Then
                        lngActivityID = 0
                    End If
                End If
            End If

            ' Duration goes straight from the XML text into an Integer and feeds both
            ' LoadActivityRecord and the end-time calculation.
            lngDuration = Tbl(WhatCol(Tbl, "<Duration>"), I)
            strStartDate = Tbl(WhatCol(Tbl, "<Start>"), I)
            TagToSearchFor = Tbl(WhatCol(Tbl, "<StartRowTag>"), I)
            ' <StartRowTag> tells appointments from tasks. Any other tag shows a message and ends
            ' the whole import, not just this row.
            If TagToSearchFor = "<ACalAppointment>" Then
                strDoWhat = "INSERT_APPT"
            ElseIf TagToSearchFor = "<ATask>" Then
                strDoWhat = "ADD_TASK"
            Else
                MsgBox("I am not familiar with : " & TagToSearchFor)
                Exit For
            End If

            strBy = Tbl(WhatCol(Tbl, "<UserID>"), I)
            strSubject = Tbl(WhatCol(Tbl, "<Subject>"), I)

            strBody = Tbl(WhatCol(Tbl, "<Body>"), I)

            'Bug 7173 Locations should be 255 MAX, but oddly at 245 a pop-up message showed up when attempting to save.  Allow up to 254
            strLocation = Left(Trim(Tbl(WhatCol(Tbl, "<Location>"), I)), 254)

            ' Outlook's label is kept by prefixing it to the body, and the combined text is stored
            ' as <GenNotes> for the update path.
            strBody = "Label (read only): " & Trim(Tbl(WhatCol(Tbl, "<Label>"), I)) & " . - " & strBody
            StoreInArray((I), "<GenNotes>", strBody, Tbl)

            ' Bug 7211 Let a category be used as an activity type
            strCategories = Tbl(WhatCol(Tbl, "<Categories>"), I)

            ' A category that matches an activity type wins. If none matches, an existing activity
            ' keeps its stored type. A new activity with no match gets the empty type.
            activityType = IsCategoryAnActivityType(strCategories, activityTypes)

            If Len(activityType) > 0 Then
                StoreInArray((I), "<GenActivityType>", activityType, Tbl)
            ElseIf lngActivityID > 0 Then
                StoreInArray(I, "<GenActivityType>", rstResults.Fields("ActivityType").Value, Tbl)
            End If

            ' dtInsert holds the Y/N alarm flag here. A reminder that is set means the item is
            ' still open (Completed = "N"); no reminder marks it completed.
            dtInsert = Trim(Tbl(WhatCol(Tbl, "<ReminderSet>"), I))
            If dtInsert = "True" Then
                dtInsert = "Y"
                strCompletedDate = "N"
            Else
                dtInsert = "N"
                strCompletedDate = "Y"
            End If
            StoreInArray((I), "<GenAlarmIsSet>", dtInsert, Tbl)
            StoreInArray((I), "<GenCompleted>", strCompletedDate, Tbl)

            iReminderMinutesBeforeStart = CInt(Val(Tbl(WhatCol(Tbl, "<ReminderMinutesBeforeStart>"), I)))
            ' Importance is shifted by one to index "LNH": 0 gives "L", 1 gives "N", 2 gives "H".
            ' A value outside that range gives an empty priority.
            iImportance = CInt(Val(Tbl(WhatCol(Tbl, "<Importance>"), I)) + 1)
            strPriority = Mid("LNH", iImportance, 1)
            StoreInArray((I), "<GenPriority>", strPriority, Tbl)

            ' strItemID holds the private flag: any non-zero Sensitivity makes the activity
            ' private.
            If Val(Tbl(WhatCol(Tbl, "<Sensitivity>"), I)) = 0 Then
                strItemID = "N"
            Else
                strItemID = "Y"
            End If

            StoreInArray((I), "<GenPrivate>", strItemID, Tbl)

            ' An existing activity starts with its stored links, and an address match below
            ' overrides them.
            If lngActivityID > 0 Then
                StoreInArray((I), "<GenContactID>", rstResults.Fields("ContactID").Value, Tbl)
                StoreInArray((I), "<GenAssociateID>", rstResults.Fields("AssociateID").Value, Tbl)
            End If

            'the add can be with just the users name
            strEMailAddr_s = Tbl(WhatCol(Tbl, "<ContactEMail1>"), I)

            ' The first contact email, if any, is resolved the same way as an email sender. A
            ' match replaces the Gen contact and associate values, and a miss keeps whatever was
            ' stored.
            If Len(strEMailAddr_s) Then
                Call GetIDsBasedOnFrom(strEMailAddr_s, lngContactID, lngAssociateID)
                If lngContactID > 0 Then
                    StoreInArray((I), "<GenContactID>", CStr(lngContactID), Tbl)
                    StoreInArray((I), "<GenAssociateID>", CStr(lngAssociateID), Tbl)
                End If
            Else
                lngContactID = 0
                lngAssociateID = 0
            End If

            ' strSeries holds the all-day flag, taken from Outlook's "True"/"False" text.
            If Tbl(WhatCol(Tbl, "<AllDayEvent>"), I) = "True" Then
                strSeries = "Y"
            Else
                strSeries = "N"
            End If

            StoreInArray((I), "<GenAllDay>", strSeries, Tbl)

            'ensures a change in start date (even a minor time change) will be reflected in the calc to the start/end time/date
            If lngActivityID > 0 Then
                ' The start is split into date and time so DetermineActivityDateTimeValues can
                ' recompute the end date, end time and day/hour/minute split from the duration.
                ' Even a small change to the start then moves the stored end.
                dtGenStartDate = CDate(VB6.Format(strStartDate, "yyyy-mm-dd"))
                strGenStartTime = VB6.Format(strStartDate, "hh:nn:ss")

                Call SWResults.DetermineActivityDateTimeValues(dtGenStartDate, strGenStartTime, CDbl(lngDuration), dtGenDate, dtGenEndDate, strGenEndTime, dtGenEndDateTime, intDurationDays, intDurationHours, intDurationMinutes)

                StoreInArray((I), "<GenStartDate>", VB6.Format(dtGenStartDate, "yyyy-mm-dd"), Tbl)
                StoreInArray((I), "<GenStartTime>", strGenStartTime, Tbl)

                StoreInArray((I), "<GenEndDate>", VB6.Format(dtGenEndDate, "yyyy-mm-dd"), Tbl)
                StoreInArray((I), "<GenEndTime>", strGenEndTime, Tbl)

                StoreInArray((I), "<GenEndDateTime>", CStr(dtGenEndDateTime), Tbl)

                StoreInArray((I), "<DurationDays>", CStr(intDurationDays), Tbl)
                StoreInArray((I), "<DurationHours>", CStr(intDurationHours), Tbl)
                StoreInArray((I), "<DurationMinutes>", CStr(intDurationMinutes), Tbl)
            End If

            ' New items are created by LoadActivityRecord, which returns the new ActivityID; the
            ' rest of this branch needs that ID.
            If lngActivityID = 0 Then
                lngActivityID = SWResults.LoadActivityRecord(strDoWhat, , 0, strBy, CDate(strStartDate), lngContactID, strTitle, strBody, lngBy, lngAssociateID, , , activityType, , , , , lngDuration, strSubject, strItemID, dtInsert, iReminderMinutesBeforeStart, strPriority, strCompletedDate, strSeries)

                ' Location is set by a separate update because it is not among the values
                ' LoadActivityRecord receives.
                strSQL = "Update Results_Activities set"
                strSQL = strSQL & " Location = " & SQLString(strLocation)
                strSQL = strSQL & " where ActivityID = " & lngActivityID
                CommonDB.ExecuteSQL(strSQL)

                ' The new activity opens for editing only when the user chose to edit each new
                ' item.
                If r_strEditEach = "Y" Then
                    Call SWResults.LoadActivityRecord("EDIT", lngActivityID)
                End If

                ' Recurring items are skipped, so only single items get the new ActivityID handed
                ' back through the item's EntryID and StoreID.
                If Tbl(WhatCol(Tbl, "<IsRecurring>"), I) <> "True" Then
                    strEntryID = Trim(Tbl(WhatCol(Tbl, "<EntryID>"), I))
                    strStoreID = Trim(Tbl(WhatCol(Tbl, "<StoreID>"), I))

                    strFullName = strFullName & oOutlookHelper.UpdateActivityID(strEntryID, strStoreID, lngActivityID)
                End If

            Else

                ' The timestamp and user are stored in the row so they become part of the SET list
                ' below.
                StoreInArray((I), "<GenDate>", VB6.Format(Now, "yyyy-mm-dd hh:mm:ss AMPM"), Tbl)
                StoreInArray((I), "<GenUserName>", Security.ProperUserID, Tbl)
                g_strImportWhat = "QuickAppt"

                ' Only sHold, the "col = value" list, is used here; the row's Gen values overwrite
                ' the existing activity.
                GetResultsSQLInsertStrings(Tbl, CShort(I), sCols, sVals, sHold)

                strSQL = "UPDATE Results_Activities SET " & sHold & " WHERE ActivityID = " & lngActivityID
                CommonDB.ExecuteSQL(strSQL)

                'This added function is for auto-complete from Outlook functions
                If rstResults.Fields("Completed").Value = "N" Then
                    ' When a stored open activity arrives completed (no reminder),
                    ' CheckAutoActivity runs for its type and contact, using the IDs read before
                    ' the update.
                    If strCompletedDate = "Y" Then
                        Call SWResults.CheckAutoActivity(rstResults.Fields("ActivityID").Value, rstResults.Fields("ActivityType").Value, True, rstResults.Fields("ContactID").Value, "")
                    End If
                End If

                ' Updated activities open for editing under the separate "edit each update"
                ' option.
                If r_strEditEachUpdate = "Y" Then
                    Call SWResults.LoadActivityRecord("EDIT", lngActivityID)
                End If

            End If

        Next
    End Sub

    ''' <summary>
    ''' Imports Outlook contacts as Results contacts or as associates of a contact. For each row it
    ''' decides the target table, whether the record is new, and its IDs; it fills the Gen columns,
    ''' then inserts or updates. When LimitToAssigned is on, it refuses rows owned by another user.
    ''' IDs of rows chosen for editing are collected and shown in one list per table at the end.
    ''' </summary>
    Public Sub QuickAddContacts(ByRef r_strEditEach As String, ByRef r_strEditEachUpdate As String, ByRef r_strMatchEMails As String)
        Const BODY_SIZE As Integer = 80

        Dim intContactID As Integer
        ' BODY_SIZE sets the highest column index; ParseXMLQuery2 fills the rows.
        Dim Tbl(BODY_SIZE, 0) As String
        Dim I As Integer
        Dim sCols As String = ""
        Dim sVals As String = ""
        Dim sHold As String = ""
        Dim lngID As Integer
        Dim blnNew As Boolean
        Dim strSQL As String = ""
        Dim rst As Object = Nothing
        Dim strEntryID As String = ""
        Dim strStoreID As String = ""
        Dim lOut As OutlookHelper
        Dim strUpdateLog As String = ""
        Dim intAssociateID As Integer
        Dim strAssociateID As String = ""
        Dim strNotes As String = ""
        Dim lngContactID_Found As Integer
        Dim strEMailAddr As String = ""
        Dim strFileAs As String = ""
        Dim strTable As String = ""
        Dim blnProcessedBefore As Boolean
        Dim strWhere As String = ""
        Dim strContactIDs As String = ""
        Dim strAssociateIDs As String = ""
        Dim strPrimaryKey As String = ""
        Dim intNewID As Integer
        Dim strFirstName As String = ""
        Dim strLastName As String = ""
        Dim strCompanyName As String = ""
        Dim strFileAs_s As String = ""
        Dim strAssignedTo_New As String = ""
        Dim strUveCode As String = ""
        Dim strMsg As String = ""
        Dim WasAdd As Boolean
        Dim strBusinessAddrState As String = ""
        Dim SWAssociate As TorviLin.clsSW

        Call ParseXMLQuery2(Tbl)
        lOut = New OutlookHelper("Results Software")
        SWAssociate = New TorviLin.clsSW

        ' WasAdd is used as a "skip this row" flag: once set, no insert, update or edit-list entry
        ' happens for the row.
        For I = 1 To Val(Tbl(0, 0))
            intContactID = 0
            WasAdd = False
            blnProcessedBefore = False

            ' EntryID and StoreID identify the Outlook item that gets the Results IDs handed back
            ' after an insert.
            strEntryID = Trim(Tbl(WhatCol(Tbl, "<EntryID>"), I))
            strStoreID = Trim(Tbl(WhatCol(Tbl, "<StoreID>"), I))

            strAssignedTo_New = ""
            'If user is in UK, add the State to the City
            If Sys.Configuration.Country = "UK" Then
                ' For UK users the business State is moved onto the City as "City, State" and the
                ' State is cleared. The change is made in Tbl directly, before the SQL strings are
                ' built.
                strBusinessAddrState = Trim(Tbl(WhatCol(Tbl, "<BusinessAddress><State>"), I))
                If Len(strBusinessAddrState) <> 0 Then
                    Tbl(WhatCol(Tbl, "<BusinessAddress><State>"), I) = ""
                    Tbl(WhatCol(Tbl, "<BusinessAddress><City>"), I) = Tbl(WhatCol(Tbl, "<BusinessAddress><City>"), I) & ", " & strBusinessAddrState
                End If
            End If

            ' Every row gets the current time and user so they are included in the insert or
            ' update.
            StoreInArray((I), "<GenDate>", VB6.Format(Now, "yyyy-mm-dd hh:mm:ss AMPM"), Tbl)
            StoreInArray((I), "<GenUserName>", Security.ProperUserID, Tbl)

            'ensures value of phone/extension is broken apart into separate fields if needed
            BreakPhoneExtension(I, Tbl, "Business")
            BreakPhoneExtension(I, Tbl, "Home")
            BreakPhoneExtension(I, Tbl, "Fax")
            BreakPhoneExtension(I, Tbl, "Cell")
            BreakPhoneExtension(I, Tbl, "Pager")
            BreakPhoneExtension(I, Tbl, "Other")

            ' lngID starts as the contact ID from the XML. The lookups below may replace it with
            ' the parent contact of an associate, or zero it to force a new record.
            lngID = CInt(Val(Tbl(WhatCol(Tbl, "<ContactID>"), I)))

            intAssociateID = CInt(Val(Tbl(WhatCol(Tbl, "<AssociateID>"), I)))

            strAssociateID = Tbl(WhatCol(Tbl, "<AssociateID>"), I)
            ' Any non-zero associate ID below 1000, negative values included, counts as unknown.
            ' It is marked "?" and cleared, so the notes check below treats the row as a new
            ' associate.
            If (intAssociateID <> 0 And intAssociateID < 1000) Then
                strAssociateID = "?"
                intAssociateID = 0
            End If

            ' For a real associate ID: if the associate is found, lngID becomes its parent contact
            ' and the stored names are kept for the FileAs comparison.
            If intAssociateID > 1 Then
                strSQL = "Select ContactID,  FirstName, LastName, CompanyName, DisplayName from Results_ContactAssociates WHERE AssociateID = " & CStr(intAssociateID)
                If CommonDB.OpenSQL(strSQL, rst) = True Then
                    If Not IsArray(rst) Then
                        ' A missing associate keeps its number in intContactID to be reused as the
                        ' new record's ID, and -1 marks the row as a new associate.
                        intContactID = intAssociateID
                        intAssociateID = -1
                    Else
                        lngID = rst(0, 0)
                        strFirstName = rst(0, 1)
                        strLastName = rst(0, 2)
                        strCompanyName = rst(0, 3)
                        strFileAs_s = rst(0, 4)
                        ' Bug 6002
                        If Security.LimitToAssigned Then
                            ' With LimitToAssigned, the parent contact's owner is fetched so the
                            ' add or update below can be refused when it belongs to someone else.
                            strSQL = "Select AssignedTo from Results_Contacts WHERE ContactID = " & rst(0, 0)
                            If CommonDB.OpenSQL(strSQL, rst) = True Then
                                strAssignedTo_New = rst(0, 0)
                            End If
                        End If
                    End If
                End If
            End If

            If intAssociateID = 0 Then
                ' The notes are upper-cased so the "[ASSOCIATE]" and "CONTACT ID: " markers match
                ' in any case.
                strNotes = UCase(Tbl(WhatCol(Tbl, "<Notes>"), I))
                If InStr(strNotes, "[ASSOCIATE]") > 0 OrElse strAssociateID = "?" Then
                    ' An ID already known from the XML or the associate lookup is kept; the notes
                    ' are read only when none was found.
                    If lngID = 0 Then
                        lngContactID_Found = InStr(strNotes, "CONTACT ID: ")
                        If lngContactID_Found Then
                            ' "CONTACT ID: " is 12 characters long, so +11 starts at its trailing
                            ' space and Val skips it. Notes holding "Contact ID: 1234" give 1234.
                            lngID = CInt(Val(Mid(strNotes, lngContactID_Found + 11)))
                        End If
                    End If
                    ' -1 marks a new associate. intContactID is cleared so that a new sequence
                    ' number is drawn for it.
                    intAssociateID = -1
                    intContactID = 0
                    If Security.LimitToAssigned Then
                        strSQL = "Select AssignedTo from Results_Contacts WHERE ContactID = " & CStr(lngID)
                        If CommonDB.OpenSQL(strSQL, rst) = True Then
                            strAssignedTo_New = rst(0, 0)
                        End If
                    End If
                End If
            End If

            ' Looks up the contact itself. A missing contact keeps its number in intContactID for
            ' reuse and zeroes lngID, so the row is inserted under that ID.
            If lngID > 1 AndAlso intAssociateID = 0 Then
                strSQL = "Select ContactID, FirstName, LastName, CompanyName, DisplayName, AssignedTo from Results_Contacts WHERE ContactID = " & CStr(lngID)
                If CommonDB.OpenSQL(strSQL, rst) = True Then
                    If Not IsArray(rst) Then
                        intContactID = lngID
                        lngID = 0
                    Else
                        strFirstName = rst(0, 1)
                        strLastName = rst(0, 2)
                        strCompanyName = rst(0, 3)
                        strFileAs_s = rst(0, 4)
                        strAssignedTo_New = rst(0, 5)
                    End If
                End If
            End If

            strEMailAddr = Trim(Tbl(WhatCol(Tbl, "<EMailAddress>"), I))

            'Bug 6406
            If lngID = 0 AndAlso r_strMatchEMails = "Y" AndAlso Len(strEMailAddr) > 0 Then
                ' Runs only when no ID was found and email matching is on. GetIDsFromEmailAddr may
                ' fill lngID and intAssociateID from the address and the FileAs name.
                strFileAs = Trim(Tbl(WhatCol(Tbl, "<FileAs>"), I))

                My.Forms.EmailListForm.GetIDsFromEmailAddr(strEMailAddr, lngID, intAssociateID, strFileAs, True, True, strUveCode)
                ' A contact matched this way is treated as an update, and blnProcessedBefore later
                ' makes the update branch hand the IDs back to the Outlook item.
                If lngID > 0 Then
                    blnProcessedBefore = True
                    strAssignedTo_New = strUveCode
                End If
            End If

            ' Any non-zero associate ID, including the -1 new-associate marker, sends the row to
            ' the associates table under the associate import mode.
            If intAssociateID <> 0 Then
                g_strImportWhat = "QuickAssoc"
                strTable = "Results_ContactAssociates"
                strPrimaryKey = "AssociateID"
            Else
                g_strImportWhat = "QuickCust"
                strTable = "Results_Contacts"
                strPrimaryKey = "ContactID"
            End If
            ' With LimitToAssigned, or DefaultAssignedTo set to "Y", the record is assigned to the
            ' current user. Otherwise AssignedTo is stored empty.
            If Security.LimitToAssigned Then
                StoreInArray((I), "<GenAssignedTo>", Security.ProperUserID, Tbl)
            Else
                If Sys.Configuration.DefaultAssignedTo = "Y" Then
                    StoreInArray((I), "<GenAssignedTo>", Security.ProperUserID, Tbl)
                Else
                    StoreInArray((I), "<GenAssignedTo>", "", Tbl)
                End If

            End If

            ' A row is new when it has no contact ID or is marked as a new associate.
            If lngID < 1 OrElse intAssociateID < 0 Then
                blnNew = True

                ' An associate may not be added under a contact owned by another user when
                ' LimitToAssigned is on. The user is told and the row is skipped.
                If Security.LimitToAssigned AndAlso intAssociateID <> 0 AndAlso strAssignedTo_New <> Security.ProperUserID Then
                    strMsg = Tbl(WhatCol(Tbl, "<FullName>"), I)
                    strMsg = "You must add Associate " & strMsg & " manually because their contact ID, "
                    strMsg = strMsg & CStr(lngID) & " is assigned to " & strAssignedTo_New
                    MsgBox(strMsg)
                    WasAdd = True
                End If
                ' A reused number from a failed lookup is kept. Otherwise a new ID comes from the
                ' SeqNumbers counter. A skipped row also takes intContactID here, but that value
                ' is never written.
                If intContactID <= 0 AndAlso Not WasAdd Then
                    intNewID = SWUtilities.NewSeqID( _
                               CommonDB, strTable, strPrimaryKey, "SeqNumbers", "Results_Contacts")
                Else
                    intNewID = intContactID
                End If

                ' The new ID goes to whichever key the target table uses, which turns the -1
                ' marker into a positive associate ID.
                If intAssociateID <> 0 Then
                    intAssociateID = intNewID
                Else
                    lngID = intNewID
                End If
            Else
                blnNew = False
            End If

            ' Both IDs are written to the row before the SQL is built, so an associate insert
            ' carries its parent ContactID.
            StoreInArray((I), "<GenContactID>", CStr(lngID) & "", Tbl)
            StoreInArray((I), "<GenAssociateID>", CStr(intAssociateID) & "", Tbl)

            'When the names match the stored record, keep its display name as the FileAs value
            If strFirstName = Trim(Tbl(WhatCol(Tbl, "<FirstName>"), I)) AndAlso strLastName = Trim(Tbl(WhatCol(Tbl, "<LastName>"), I)) AndAlso strCompanyName = Trim(Tbl(WhatCol(Tbl, "<CompanyName>"), I)) Then
                ' When the imported first, last and company names equal those read from the
                ' database, FileAs is replaced with the stored DisplayName, so an unchanged person
                ' keeps their Results display name.
                StoreInArray((I), "<FileAs>", strFileAs_s & "", Tbl)
            End If

            ' One call builds both the column/value lists for an insert and the SET list for an
            ' update; the branch below picks which one to use.
            GetResultsSQLInsertStrings(Tbl, CShort(I), sCols, sVals, sHold)

            If blnNew AndAlso Not WasAdd Then
                ' Access gets INSERT ... SELECT with the values; other databases get INSERT ...
                ' VALUES.
                If Sys.DB_Type = ResultsSystem.DB_TYPE_TYPE.DBAccess Then
                    strSQL = "INSERT INTO " & strTable & " (" & sCols & ") SELECT " & sVals & ";"
                Else
                    strSQL = "INSERT INTO " & strTable & "  (" & sCols & ") VALUES (" & sVals & ")"
                End If
                CommonDB.ExecuteSQL(strSQL)

                ' FixData takes a Long ByRef, so the Integer ID is copied into one and back out
                ' again.
                Dim userCode As String = "Imp"
                Dim aLong As Long = lngID
                SWUtilities.FixData(aLong, userCode)
                lngID = aLong

                ' After an insert, the new IDs are handed back to the Outlook item and the
                ' QUICK_ADD auto event runs for the contact ID.
                strUpdateLog = strUpdateLog & lOut.UpdateContactID(strEntryID, strStoreID, lngID, intAssociateID)
                SWResults.CheckAutoEvent(lngID, "QUICK_ADD", "")
            Else

                If Not WasAdd Then

                    ' An existing record owned by another user is not updated when LimitToAssigned
                    ' is on; the user is told and the row is skipped.
                    If Security.LimitToAssigned Then
                        If strAssignedTo_New <> Security.ProperUserID Then
                            strMsg = Tbl(WhatCol(Tbl, "<FullName>"), I)
                            If intAssociateID > 0 Then
                                strMsg = strMsg & " is an Associate whose Results Contact ID is "
                            Else
                                strMsg = strMsg & " is in Results as Contact ID "
                            End If
                            strMsg = strMsg & CStr(lngID) & " and is assigned to " & strAssignedTo_New & ".  Please edit it in Results manually if desired."
                            MsgBox(strMsg, vbOKOnly + vbInformation, "Results Quick Add -- Can Not Update")
                            WasAdd = True
                        End If
                    End If

                    ' An associate is updated by AssociateID, a contact by ContactID.
                    If Not WasAdd Then
                        If intAssociateID > 0 Then
                            strSQL = "UPDATE " & strTable & "  SET " & sHold & " WHERE AssociateID = " & CStr(intAssociateID)
                        Else
                            strSQL = "UPDATE " & strTable & "  SET " & sHold & " WHERE ContactID = " & CStr(lngID)
                        End If

                        CommonDB.ExecuteSQL(strSQL)

                        ' Only records matched by email are handed back to Outlook on update;
                        ' records found by their XML IDs already carry them.
                        If blnProcessedBefore Then
                            strUpdateLog = strUpdateLog & lOut.UpdateContactID(strEntryID, strStoreID, lngID, intAssociateID)
                        End If
                    End If

                End If
            End If

            If Not WasAdd Then
                '  BUG 5923
                If lngID > 0 Then
                    ' New records are queued for editing under EditEach, and existing ones under
                    ' EditEachUpdate, each under its own table's ID list.
                    If (blnNew And r_strEditEach = "Y") Or ((Not blnNew) And r_strEditEachUpdate = "Y") Then
                        If intAssociateID > 0 Then
                            strAssociateIDs = strAssociateIDs & CStr(intAssociateID) & ","
                            strWhere = " AssociateID = " & CStr(intAssociateID)
                        Else
                            strContactIDs = strContactIDs & CStr(lngID) & ","
                            strWhere = " ContactID = " & CStr(lngID)
                        End If
                    End If
                End If
            End If

        Next

        ' Associate IDs collected with trailing commas are trimmed and shown together in one
        ' linked-record list.
        If Len(strAssociateIDs) Then
            MsgBox("The next screen allows you to edit the Associates that were just transferred", vbInformation, "Results -- Quick-Add")
            ' Removes the trailing comma left by the accumulation, so "12,15," becomes "12,15" for
            ' the IN clause.
            strAssociateIDs = Left(strAssociateIDs, Len(strAssociateIDs) - 1)
            strWhere = " AssociateID In (" & strAssociateIDs & ")"

            'If user desires to edit each record, they are displayed in a list when the transfer completes.
            SWResults.SelectLinkedRecord(-987, SWAssociate, G_con_intTableContactAssociates, "CMD_LINK_CONTACT", "Results_ContactAssociates", True, strWhere)
        End If

        ' Contacts get their own list after the associates, with the same trimming of the trailing
        ' comma.
        If Len(strContactIDs) Then
            MsgBox("The next screen allows you to edit the Contacts that were just transferred", vbInformation, "Results -- Quick-Add")
            strContactIDs = Left(strContactIDs, Len(strContactIDs) - 1)
            strWhere = " ContactID In (" & strContactIDs & ")"

            'If user desires to edit each record, they are displayed in a list when the transfer completes.
            SWResults.SelectLinkedRecord(-987, SWAssociate, G_con_intTableContacts, "CMD_LINK_CONTACT", "Results_Contacts", True, strWhere)
        End If

    End Sub

    ''' <summary>
    ''' Records each email row as an activity, or as one activity per recipient. It stores any saved
    ''' message file as a document, resolves each address or listed contact ID to Results IDs, and
    ''' marks the activities as email. It can show new activities for editing and links the document
    ''' to the activity. Unlinked activities are logged and the log opens at the end. Numbered
    ''' labels let the error handler report the last label passed through Erl.
    ''' </summary>
    Public Sub QuickAddEMails(ByVal parentForm As Form, ByRef r_strEditEach As String, ByRef r_strEditEachUpdate As String, Optional parentActivity As Integer = 0)
        Const BODY_SIZE As Integer = 60

        Dim lngContactID As Integer
        Dim lngDocumentID As Integer
        Dim blnEMailLinkError As Boolean = False
        Dim sDoWhat As String
        Dim Tbl(BODY_SIZE, 0) As String
        Dim I As Short
        Dim strFrom As String
        Dim lngAssociateID As Integer
        Dim lngBy As Integer
        Dim strTime As String
        Dim strSubject As String
        Dim strBody As String
        Dim lngActivityID As Integer
        Dim sSQL As String
        Dim strMsgFile As String
        Dim rstRecDoc As CommonDBLayer.Arrayset = Nothing
        Dim strActivityType As String
        Dim v_strNotUsed As String = ""
        Dim blnActivityPerRecipient_t As Boolean
        Dim strFullEMailList As String
        Dim strCc As String
        Dim strBcc As String
        Dim sByNumberList As String
        ' This clsSW instance is handed to SelectLinkedRecord when several new activities are
        ' listed for editing.
        Dim SWEMail As New TorviLin.clsSW
        Dim strSelection_v As String
        Dim intStart As Short
        Dim intEnd As Short
        Dim di As Short
        Dim strSender As String
        Dim strContactIDs As String = ""
        Dim strLogFilePath As String
        Dim intContactID_Columns As Short
        Dim strDelimResult As String
        Dim strIDResults As String
        Dim Test_blnActivityOnly_tl As Boolean
        Dim strLastUVECode As String = ""
        Dim strAssignedTo As String = ""
        Dim strComplete As String = ""
        Dim noActivity As String = ""
        ' Receives the request-level settings through ParseXMLQuery3.
        Dim dataset As System.Data.DataTable = New System.Data.DataTable
        Dim sStart As String
        Dim strSQL As String
        Dim strToField As String
        Dim strMsg As String
        Dim lngSingleActivityID As Integer

1000:   On Error GoTo ErrorHandler
        ' The parse into Tbl runs before the wrapper is added to the global text below.
        Call ParseXMLQuery2(Tbl)

        'handle dataset
        sStart = Replace("<DMARequest requestID='11111' statusCode='0'>", "'", Chr(34)) & vbCrLf
        ' A DMARequest wrapper is put in front of the global XML for ParseXMLQuery3, and cut off
        ' again afterwards by removing exactly Len(sStart) characters, so other code sees the
        ' original text.
        g_strXmlResponse = sStart & g_strXmlResponse
        Call ParseXMLQuery3(dataset)
        g_strXmlResponse = Mid(g_strXmlResponse, Len(sStart) + 1)

2000:   blnActivityPerRecipient_t = (Tbl(WhatCol(Tbl, "<ActivityPerRecipient>"), 1) = "Y")

        ' This header line becomes the first entry of the exception report shown at the end.
        strToField = "The following EMail addresses were not found in Results." & vbCrLf & "Use the 'Links' Tab for each activity to Search for or Add the Contact record that this email belongs to."

        ' LogMe returns the log file path, which Notepad opens later if any email could not be
        ' linked.
        strLogFilePath = LogMe(strToField, -601)

        'Activities are only created for the listed contact IDs
        Test_blnActivityOnly_tl = Tbl(WhatCol(Tbl, "<ActivitiesOnlyForContactIDs>"), 1) = "Y"

        ' Status, assignee, completed and no-activity flags come from the dataset's first row and
        ' apply to every email in this run.
        strLastUVECode = GetDTValue(dataset, "<ActivityStatus>", 1)
        strAssignedTo = GetDTValue(dataset, "<ActivityAssignedTo>", 1)
        strComplete = GetDTValue(dataset, "<ActivityCompleted>", 1)
        noActivity = GetDTValue(dataset, "<NoActivity>", 1)

3000:   For I = 1 To Val(Tbl(0, 0))
            ' Each email starts with an empty activity ID list and no document.
            sByNumberList = ""
            lngDocumentID = 0

            sDoWhat = Tbl(WhatCol(Tbl, "<DoWhat>"), I)
            strBody = Tbl(WhatCol(Tbl, "<Body>"), I)
            strSubject = Tbl(WhatCol(Tbl, "<Subject>"), I)
            strTime = Tbl(WhatCol(Tbl, "<Time>"), I)
4000:       strFrom = Tbl(WhatCol(Tbl, "<From>"), I)
            strCc = Tbl(WhatCol(Tbl, "<CC>"), I)
            strBcc = Tbl(WhatCol(Tbl, "<BCC>"), I)
            strMsgFile = Tbl(WhatCol(Tbl, "<MsgFile>"), I)
            strActivityType = Tbl(WhatCol(Tbl, "<ActivityType>"), I)
            strSender = Tbl(WhatCol(Tbl, "<Sender>"), I)
            ' <ProjectCode> holds tab-separated category values. The first goes to the first
            ' activity, and each activity created takes the next one for the following activity.
            strDelimResult = Tbl(WhatCol(Tbl, "<ProjectCode>"), I)
            strIDResults = strDelimResult
            strDelimResult = NextWord(strIDResults, vbTab)

            ' An associate ID from the XML is carried into the first lookup; GetIDsBasedOnFrom can
            ' overwrite it.
            lngAssociateID = CInt(Val(Tbl(WhatCol(Tbl, "<AssociateID>"), I)))

            'Allows the user to record an email as an Activity for each of the Recipients
5000:       intContactID_Columns = WhatCol(Tbl, "<ContactIDs>", 0, True)
            ' The <ContactIDs> column is optional. When present, the first ID seeds lngContactID:
            ' Val("12,34") gives 12, which the document link needs when no address resolves.
            If intContactID_Columns > 0 Then
                strContactIDs = Tbl(intContactID_Columns, I)
                lngContactID = CInt(Val(strContactIDs))
            End If

6000:       If strActivityType = "" Then
                ' A row with no activity type falls back to the configured incoming-email default.
                strActivityType = Sys.Configuration.DefaultEMailIn
            End If

7000:       If strMsgFile <> "" Then
                ' The saved message becomes a document, and the temporary file is deleted with
                ' errors ignored before the normal handler is restored.
                lngDocumentID = MoveMsgAddToDocs(strMsgFile, lngContactID, strFrom, strSubject, sDoWhat, strSender)
                On Error Resume Next
                Kill(strMsgFile)
                On Error GoTo 0
                On Error GoTo ErrorHandler
            End If

8000:       If sDoWhat = "EMailOutActivity" Then
                If InStr(strFrom & ";", ";") < Len(strFrom) Or strCc > "" Or strBcc > "" Then
                    strSubject = RTrim(strSubject) & vbCrLf & vbCrLf & "[To: " & strFrom & "]"
                End If
                If strCc > "" Then
                    strSubject = RTrim(strSubject) & vbCrLf & "[CC: " & strCc & "]"
                End If
                If strBcc > "" Then
                    strSubject = RTrim(strSubject) & vbCrLf & "[BCC: " & strBcc & "]"
                End If
            End If

9000:       strFullEMailList = strFrom
            ' To, CC and BCC are joined with "; " so the loop below can take one address at a
            ' time.
            If strCc > "" Then
                strFullEMailList = strFullEMailList & "; " & strCc
            End If
            If strBcc > "" Then
                strFullEMailList = strFullEMailList & "; " & strBcc
            End If

            'Handle the ACTIVITIESONLY cases for the user
10000:      If Test_blnActivityOnly_tl Then
                ' In activities-only mode the addresses are ignored and the contact IDs become the
                ' list, with commas turned into semicolons. Each entry is numeric, so
                ' GetIDsBasedOnFrom returns it directly.
                strFullEMailList = Replace(strContactIDs, ",", ";")
                strContactIDs = ""
            End If

11000:      Do While Len(strFullEMailList) > 0 And strActivityType <> "*^DoNotCreateActivityRecord^*"
                ' Only the first entry of the list is resolved. Passing strContactIDs removes a
                ' matched contact from the explicit ID list, so it is not given a second activity
                ' when the leftover IDs are processed.
                Call GetIDsBasedOnFrom(strFullEMailList, lngContactID, lngAssociateID, strContactIDs)

                'If the EMail address does not find the contact id
                If lngContactID = 0 And lngAssociateID = 0 Then
                    ' With edit-each on, the user is told immediately. Otherwise the problem is
                    ' only flagged for the exception report.
                    If r_strEditEach = "Y" Then
                        MsgBox("The EMail address: " & strFullEMailList & " was not found in Results." & vbCrLf & vbCrLf & "Use the 'Links' Tab to Search for or Add the Contact record that this email belongs to.")
                    Else
                        blnEMailLinkError = True
                    End If
                End If

12000:          lngBy = 0

13000:          If noActivity = "Y" Then
                    ' With NoActivity set, no activity is made, so the follow-up and edit steps
                    ' below are skipped.
                    lngActivityID = 0
                Else
                    lngActivityID = 0
                    ' The activity is created with the resolved IDs, the run's assignee, status
                    ' and completed values, the document and the parent activity. Every ID created
                    ' is collected with a trailing comma.
                    lngActivityID = SWResults.LoadActivityRecord("INSERT_DOC_LTR_OUT", , , strAssignedTo, CDate(strTime), lngContactID, strSubject, strBody, lngBy, lngAssociateID, , v_strNotUsed, strActivityType, lngDocumentID, , , parentActivity, , , , , , , strComplete, , , , , , , strDelimResult, strLastUVECode)
                    If lngActivityID > 0 Then sByNumberList = sByNumberList & Trim(Str(lngActivityID)) & ","
                    ' Moves on to the next tab-separated category for any following activity.
                    strDelimResult = NextWord(strIDResults, vbTab)
                End If

14000:          If lngActivityID > 0 Then
                    'A number in brackets in the subject is the activity this email follows up
                    intStart = InStr(strSubject, "[")
                    ' A number in square brackets within the subject, with the closing bracket
                    ' less than ten characters after the opening one, links a follow-up. "[4521]
                    ' Quote" gives Mid = "4521]" and Val = 4521, because Val stops at the bracket.
                    intEnd = InStr(strSubject, "]")
                    If intStart > 0 And intEnd > 0 And intEnd > intStart And (intEnd - intStart > 0) And (intEnd - intStart < 10) Then
                        sSQL = "Update Results_Activities set IsEMail = 'Y', Followup_ActivityID=" & CStr(Val(Mid(strSubject, intStart + 1, intEnd - 1))) & " WHERE ActivityID = " & CStr(lngActivityID)
                    Else
                        sSQL = "Update Results_Activities set IsEMail = 'Y' WHERE ActivityID = " & CStr(lngActivityID)
                    End If
                    ' Every activity created here is marked IsEMail = 'Y', whether or not a
                    ' follow-up was found.
                    CommonDB.ExecuteSQL(sSQL)

15000:              If lngContactID = 0 And lngAssociateID = 0 Then
                        ' When edit-each is off, the unlinked address and its activity ID go into
                        ' the exception log.
                        If r_strEditEach = "N" Then
                            strMsg = "  " & strFullEMailList & "  Activity ID: " & CStr(lngActivityID)
                            LogMe(strMsg, 601)
                            blnEMailLinkError = True
                        End If
                    End If
                End If

                'With one activity per recipient, move on to the next address in the list
16000:          If blnActivityPerRecipient_t Then
                    ' One activity per recipient: drop the first entry and any empty ones after
                    ' it. "a; ;b" becomes "b". Otherwise a single activity covers all the
                    ' addresses and the loop ends.
                    di = InStr(strFullEMailList & ";", ";")
                    strFullEMailList = Trim(Mid(strFullEMailList, di + 1))
                    Do While Left(strFullEMailList, 1) = ";"
                        strFullEMailList = Trim(Mid(strFullEMailList, 2))
                    Loop
                Else
                    strFullEMailList = ""
                End If

17000:          If strFullEMailList = "" And Len(strContactIDs) > 0 Then
                    ' Once the addresses run out, any contact IDs still in the explicit list
                    ' become further entries, so every listed contact gets an activity.
                    strFullEMailList = Replace(strContactIDs, ",", ";")
                    strContactIDs = ""
                End If
            Loop

18000:      If r_strEditEach = "Y" And sByNumberList > "" And strActivityType <> "*^DoNotCreateActivityRecord^*" Then
                ' sByNumberList loses its trailing comma. Several IDs open in a linked-record
                ' list, and a single one opens directly in the activity form.
                Cursor.Current = Cursors.WaitCursor
                sByNumberList = Left(sByNumberList, Len(sByNumberList) - 1)
                If InStr(sByNumberList, ",") > 0 Then
                    strSelection_v = " ActivityID in (" & sByNumberList & ")"
                    SWResults.SelectLinkedRecord(-987, SWEMail, SWResults.SwapTableNumbers(G_con_intTableActivities), "CMD_LINK_CONTACT", "Results_Activities", True, strSelection_v, 0, "", 0)
                Else
                    SWResults.AddEditRecord(parentForm, SWResults.SwapTableNumbers(G_con_intTableActivities), "Activities", False, Val(sByNumberList), True, True)
                End If
            End If

19000:      If lngDocumentID > 0 Then
                ' The document first gets the last resolved contact, the email time and the
                ' current category value.
                sSQL = "UPDATE RESULTS_DOCUMENTS SET ContactID = " & CStr(lngContactID) _
                        & ", DocumentDate = " & SWUtilities.SQLDate(Sys.DB_Type, strTime) _
                        & ", CategoryCode = " & SQLString(strDelimResult) _
                        & " WHERE DocumentID = " & CStr(lngDocumentID)

                ' Val takes the first ID in the activity list, so "12,13" gives 12. When that
                ' activity exists, the document copies its contact, start date and category
                ' instead.
                lngSingleActivityID = CInt(Val(sByNumberList))
                If lngSingleActivityID > 0 Then
                    strSQL = "SELECT ContactID, StartDate, CategoryCode FROM Results_Activities WHERE ActivityID = " & CStr(lngSingleActivityID)

                    ' A failed or empty query leaves the first UPDATE in place.
                    CommonDB.OpenArraySet(strSQL, rstRecDoc)
                    If Not rstRecDoc Is Nothing Then
                        If rstRecDoc.EOF = False Then
                            sSQL = "UPDATE RESULTS_DOCUMENTS SET ContactID = " & rstRecDoc.Fields("ContactID").Value _
                                        & "," & " DocumentDate = " & SWUtilities.SQLDate(Sys.DB_Type, rstRecDoc.Fields("StartDate").Value) _
                                        & "," & " CategoryCode = " & SQLString(rstRecDoc.Fields("CategoryCode").Value) _
                                        & " WHERE DocumentID = " & lngDocumentID
                        End If
                    End If
                End If

                CommonDB.ExecuteSQL(sSQL)
            End If

20000:
        Next

        ' When any email stayed unlinked and edit-each was off, the user is told and the exception
        ' log opens in Notepad.
        If blnEMailLinkError Then
            MsgBox("NOTE: The QuickAdd option to 'Edit New items added to Results' is turned off and one or more Emails could not be automatically linked to a Contact record." _
       & vbCrLf & vbCrLf & "To Help you find the Activity records that have captured these emails and have you manually link them to the correct Contact record, an Exception Report will be displayed next with a list of the missing data." _
       & vbCrLf & vbCrLf & "Please reference the Activity ID # in the Exception Report and use the 'Activities Management' module to find these records and manually Link them.", vbOKOnly + vbExclamation, "One or more emails could not be linked.")
            Shell("Notepad """ & strLogFilePath & """", vbNormalFocus)
        End If

21000:  Exit Sub

' Reports the error text and the last numbered label passed, then resumes at the statement after
' the one that failed.
ErrorHandler:
        MsgBox("error in QAE: " & ErrorToString() & " " & CStr(Erl()))
        Resume Next

    End Sub

    ''' <summary>
    ''' Applies Stay In Touch edits made in Outlook to existing Results contacts. It reads the
    ''' column names from the XML header row, looks up each column's field length, and builds one
    ''' UPDATE per row keyed on its ContactID column. Too-long values are cut to the field length
    ''' and logged. Each row that updates is handed back to its Outlook item.
    ''' </summary>
    Public Sub QuickAddStayInTouch(ByRef r_strEditEach As String, ByRef r_strEditEachUpdate As String)
        Dim Tbl(80, 0) As String
        Dim Col As Short
        Dim strHeader As String
        Dim sSQL As String
        Dim strEntryID As String
        Dim strStoreID As String
        Dim lOut As OutlookHelper
        Dim ii As Integer
        Dim iColon As Integer
        Dim sCol As String
        Dim sWhere As String = ""
        Dim OneValue As String
        Dim lngContactID As Integer
        ' Column 1 holds each column name and column 2 the field length that GetFieldLengths fills
        ' in; row 0 is unused because colCount starts at 1.
        Dim searchPatterns(150, 3) As String
        Dim colCount As Short
        Dim x As Short

        Call ParseXMLQuery2(Tbl)
        lOut = New OutlookHelper("Results Software")

        'The column names follow the |003| marker in the header row
        strHeader = Tbl(1, 0)
        ' The column names follow the "|003|" marker as <name> tags. ii lands just past the
        ' marker, so the name starts at ii + 1, after the "<".
        ii = InStr(strHeader, "|003|") + 5
        colCount = 0
        ' InStr returns 0 when no "<" follows the last ">", which ends the loop. With no marker at
        ' all, ii starts at 5.
        Do While ii > 0
            colCount += 1
            iColon = InStr(ii, strHeader, ">")
            ' Takes the text between "<" and ">". For "<FirstName>" at ii, the name is the 9
            ' characters "FirstName".
            sCol = Mid(strHeader, ii + 1, iColon - ii - 1)
            searchPatterns(colCount, 1) = sCol
            ii = InStr(iColon, strHeader, "<")
        Loop

        Call GetFieldLengths("Results_Contacts", searchPatterns, colCount)

        ' Col walks the data rows 1 to Tbl(0, 0), not columns.
        For Col = 1 To Val(Tbl(0, 0))
            strEntryID = Trim(Tbl(WhatCol(Tbl, "<::EntryID>"), Col))
            strStoreID = Trim(Tbl(WhatCol(Tbl, "<::StoreID>"), Col))

            ii = InStr(strHeader, "|003|") + 5

            ' Each row builds its own UPDATE. sWhere is set only when the row has a ContactID
            ' column.
            sSQL = "Update Results_Contacts SET "

            For x = 1 To colCount
                sCol = searchPatterns(x, 1)

                OneValue = Trim(Tbl(WhatCol(Tbl, sCol), Col))

                ' The ContactID column supplies the WHERE key instead of being updated; CInt
                ' checks that it is numeric before it goes into the SQL.
                If UCase(sCol) = "CONTACTID" Then
                    sWhere = " WHERE ContactID = " & CStr(CInt(OneValue))
                    lngContactID = OneValue
                Else
                    'Trim if too long for the field length
                    If Len(OneValue) > searchPatterns(x, 2) Then
                        Dim msg As String = "Stay in touch truncating " & OneValue _
                                    & " down to " & searchPatterns(x, 2) _
                                    & " characters"
                        LogMe(msg, 0)
                        OneValue = Left(OneValue, searchPatterns(x, 2))
                    End If
                    ' Column names are bracket-quoted with any "]" doubled, and values are quoted
                    ' by SQLString. Each pair ends with ", ".
                    sSQL = sSQL & "[" & Replace(sCol, "]", "]]") & "]=" & SQLString(OneValue) & ", "
                End If

            Next

            ' Removes the final ", " before the WHERE clause is added.
            sSQL = Left(sSQL, Len(sSQL) - 2)
            sSQL = sSQL & sWhere

            ' A failed update is shown with its SQL, and that row is not handed back to Outlook.
            If CommonDB.ExecuteSQL(sSQL) = False Then
                MsgBox("Could not complete Stay In Touch update: " & vbCrLf & sSQL)
            Else
                lOut.UpdateContactID(strEntryID, strStoreID, lngContactID, 0)
                Dim tempLong As Long = lngContactID
                ' FixData takes a Long ByRef, so the ID is copied through a Long.
                SWUtilities.FixData(tempLong, "Nada")
                lngContactID = tempLong
            End If

        Next Col

    End Sub

    ''' <summary>
    ''' Reads the per-user Quick Add (or SIT) XML file named from the /USERID: command-line
    ''' argument. It returns the top-level DoWhat, Time, Subject, From, Body and edit/match options
    ''' through ByRef arguments and copies the whole file into g_strXmlResponse. The file is then
    ''' deleted unless the user code is one of the listed testing codes. A missing file sets DoWhat
    ''' to "NADA".
    ''' </summary>
    Public Sub ReadXML(ByRef r_strDoWhat As String, ByRef r_strBody As String, ByRef r_strSubject As String, ByRef r_strTime As String, ByRef r_strFrom As String, ByRef r_strEditEach As String, ByRef r_strEditEachUpdate As String, ByRef r_strMatchEMails As String, v_blnStayInTouch As Boolean)
        Dim blnLogicReturn As Boolean
        Dim strFilename As String = ""
        Dim file_i As Integer
        Dim temp As String = ""
        Dim Part1 As String = ""
        Dim Part2 As String = ""
        Dim Part3 As String = ""
        Dim strUserCode As String = ""
        Dim strMsg As String = ""

        ' The command line is upper-cased first, so the user code in the file name is upper-case.
        strUserCode = GetParamValue(UCase(Command()), "/USERID:", blnLogicReturn)

        ' The file name is built from StripPath(IniFile) followed by "ResultsQuickAdd_" and the
        ' user code.
        strFilename = SWUtilities.StripPath(IniFile) & "ResultsQuickAdd_" & strUserCode & ".XML"

        ' Stay In Touch files swap "QuickAdd" for "SIT", which is how the error handler tells the
        ' two apart.
        If v_blnStayInTouch Then
            strFilename = Replace(strFilename, "QuickAdd", "SIT")
        End If

        file_i = FreeFile()
        ' Only the open is covered by the missing-file handler; the error trap is turned off again
        ' right after it.
        On Error GoTo MissingXmlFile
        FileOpen(file_i, strFilename, OpenMode.Input, OpenAccess.Read)
        On Error GoTo 0
        'Discard the first two lines of the file
        temp = LineInput(file_i)
        ' The first line is discarded and the second is the first element read. Each top-level
        ' element must start on its own line, with its closing tag on a separate line.
        temp = LineInput(file_i)
        temp = Trim(temp)
        ' Reading stops at the first line that trims to "</XML>".
        Do While temp <> "</XML>"

            Part1 = temp
            ' The closing tag is derived from the opening one: "<Body type='x'>" gives "</Body
            ' type='x'>", which is cut at the space to "</Body>".
            Part2 = "</" & Mid(Part1, 2)
            If InStr(Part2, " ") <> 0 Then
                Part2 = Left(Part2, InStr(Part2, " ") - 1) & ">"
            End If
            Part3 = ""

            temp = LineInput(file_i)
            ' Lines up to the matching closing line are joined with CRLF. Nested elements are
            ' therefore collected as raw text of the outer element.
            Do While Trim(temp) <> Part2
                Part3 = Part3 & temp & vbCrLf
                temp = LineInput(file_i)
            Loop
            ' Removes the CRLF left after the last collected line.
            Part3 = Left(Part3, Len(Part3) - 2)

            ' Only the listed tags are returned. Values for other tags are read past and dropped.
            If Part1 = "<DoWhat>" Then
                r_strDoWhat = Part3
            End If

            If Part1 = "<Time>" Then
                r_strTime = Part3
            End If

            If Part1 = "<Subject>" Then
                r_strSubject = Part3
            End If

            If Part1 = "<From>" Then
                r_strFrom = Part3
            End If

            If Part1 = "<Body>" Then
                r_strBody = Part3
            End If

            If Part1 = "<EditEach>" Then
                r_strEditEach = Part3
            End If
            If Part1 = "<EditEachUpdate>" Then
                r_strEditEachUpdate = Part3
            End If
            If Part1 = "<MatchEMails>" Then
                r_strMatchEMails = Part3
            End If

            ' Reads the next element's opening line.
            temp = LineInput(file_i)
            temp = Trim(temp)

        Loop
        FileClose(file_i)

        ' The same file is reopened in binary mode. Space(LOF) sizes the buffer so FileGet reads
        ' the whole file into the global string.
        FileOpen(file_i, strFilename, OpenMode.Binary, OpenAccess.Read)
        g_strXmlResponse = Space(LOF(file_i))
        FileGet(file_i, g_strXmlResponse)
        FileClose(file_i)

        ' Deleting the file means the same export is not imported twice. Delete errors are
        ' ignored, and the listed testing codes keep the file.
        If UCase(strUserCode) <> "PAT TESTER" AndAlso UCase(strUserCode) <> "PATTESTER" AndAlso UCase(strUserCode) <> "PAT4417" Then
            On Error Resume Next
            Kill(strFilename)
            On Error GoTo 0
        Else
            MsgBox("Not deleting XML due to Testing mode")
        End If
        Exit Sub

MissingXmlFile:
        ' The missing-file message is logged with 0 for Quick Add files and -455 for SIT files.
        If InStr(strFilename, "ResultsSIT_") = 0 Then
            strMsg = "Missing XML File: " & strFilename & "   " & Err.Description
            LogMe(strMsg, 0)
        Else
            strMsg = "Missing XML File: " & strFilename & "   " & Err.Description
            LogMe(strMsg, -455)
        End If

        ' "NADA" tells ProcessQuickAdd to do nothing.
        r_strDoWhat = "NADA"

    End Sub

    ''' <summary>
    ''' Sets the 32-bit and 64-bit Redemption DLL paths to the application folder, once per process.
    ''' </summary>
    Public Sub PointToRedemptionDLLs()
        'This sub makes sure that Redemption.RedemptionLoader points to compatible
        'versions of 64-bit and 32-bit versions of Redemption.dll

        If mblnPointToRedemptionDone Then Exit Sub

        ' A trailing backslash is added when missing, so the file names join onto the folder
        ' correctly.
        Dim strBasePath As String = AppDomain.CurrentDomain.BaseDirectory

        If Right(strBasePath, 1) <> "\" Then
            strBasePath = strBasePath & "\"
        End If

        ' Both paths are set, one for each process bitness.
        Redemption.RedemptionLoader.DllLocation32Bit = strBasePath & "Redemption.dll"
        Redemption.RedemptionLoader.DllLocation64Bit = strBasePath & "Redemption64.dll"

        ' Set after the paths are assigned, so later calls skip the work.
        mblnPointToRedemptionDone = True

    End Sub

End Module
