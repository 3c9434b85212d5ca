' Builds a map link for a contact or associate address, and runs auto events when an activity is
' completed. MapAddress takes the address from the page object or looks it up by ID, URL-encodes
' its parts, and returns either a map URL or a javascript alert string that the caller can use as
' a link target. CheckAutoActivity finds the event tied to an activity type and, when the stored
' activity is not already complete, passes that event to ExecuteAutoEvent. ExecuteAutoEvent adds
' one dated activity per event detail row through AddActivity and leaves a message on
' Sys.m_strErrors.
Option Strict Off
Option Explicit On


Imports CommonDBLayer
Imports CommonSystem
Imports System.Web.Mail


Partial Module Lib_SW_Results
    
    ' general purpose call to popup the map of a contacts or associate address
    ' R_objSW is the page object for the contact or associate
    Private Function MapAddress(ByRef sys As clsSystem, ByRef R_objSW As Object, ByVal V_strKeyword As String) As String
        
        ' The return value also serves as the error result: it starts as a javascript alert and is
        ' replaced by a map URL only when address parts are read, so any path that skips that step
        ' returns the alert.
        Dim l_strError As String = "javascript:alert('Error retrieving address information.')"
        Dim l_strSQL As String
        Dim l_arsAT As New Arrayset
        Dim lp_strAddressLine1 As String = ""
        Dim lp_strCity As String = ""
        Dim lp_strState As String = ""
        Dim lp_strCountry As String = ""
        Dim lp_strZipCode As String = ""
        
        l_strSQL = ""
        lp_strAddressLine1 = ""
        lp_strCity = ""
        lp_strState = ""
        lp_strCountry = ""
        lp_strZipCode = ""
            
        ' determine what type of contact this is, active contact or associate
        Select Case V_strKeyword
            ' A contact page already holds its address fields, so no query is needed, and the jump
            ' bypasses the database read and the close below.
            Case "FROM_CONTACT"
                lp_strAddressLine1 = System.Web.HttpUtility.UrlEncode(CStr(R_objSW.AddressLine1.Value))
                lp_strCity = System.Web.HttpUtility.UrlEncode(CStr(R_objSW.City.Value))
                lp_strState = System.Web.HttpUtility.UrlEncode(CStr(R_objSW.State.Value))
                lp_strZipCode = System.Web.HttpUtility.UrlEncode(CStr(R_objSW.zipCode.Value))
                l_strError = "http://www.mapquest.com/maps/map.adp?country=US&countryid=250&address=" & lp_strAddressLine1 & "&city=" & lp_strCity & "&state=" & lp_strState & "&zipcode=" & lp_strZipCode & "&submit=Get+Map"
                GoTo MapAddress_cleanup
            Case "FROM_ACTIVITY_CONTACT"
                ' Activity-linked records carry only an ID, so the address is read from the
                ' contact or associate table, with the ID appended to the SQL as a bare number.
                l_strSQL = "SELECT AddressLine1, AddressLine2, City, State, ZipCode, Country FROM Results_Contacts WHERE ContactID = " & R_objSW.ContactID.Value
            Case "FROM_ACTIVITY_ASSOCIATE"
                l_strSQL = "SELECT AddressLine1, AddressLine2, City, State, ZipCode, Country FROM Results_ContactAssociates WHERE AssociateID = " & R_objSW.AssociateID.Value
        End Select
        
        ' Only the first row (index 0) is used. A query that opens but returns no rows leaves the
        ' initial alert string as the result.
        If sys.objCommonDB.OpenArraySet(l_strSQL, l_arsAT) = True Then
            If l_arsAT.IsEmptySet() = False Then
                lp_strAddressLine1 = System.Web.HttpUtility.UrlEncode(CType(l_arsAT.DefField("AddressLine1").Value(0), String))
                lp_strCity = System.Web.HttpUtility.UrlEncode(CType(l_arsAT.DefField("City").Value(0), String))
                lp_strState = System.Web.HttpUtility.UrlEncode(CType(l_arsAT.DefField("State").Value(0), String))
                lp_strZipCode = System.Web.HttpUtility.UrlEncode(CType(l_arsAT.DefField("zipCode").Value(0), String))
                If sys.GetValue("CFG_DefaultMAPLookup") = "GOOGLE" Then
                    l_strError = "http://www.mapquest.com/maps/map.adp?country=US&countryid=250&address=" & lp_strAddressLine1 & "&city=" & lp_strCity & "&state=" & lp_strState & "&zipcode=" & lp_strZipCode & "&submit=Get+Map"
                Else
                    l_strError = "http://www.mapquest.com/maps/map.adp?country=US&countryid=250&address=" & lp_strAddressLine1 & "&city=" & lp_strCity & "&state=" & lp_strState & "&zipcode=" & lp_strZipCode & "&submit=Get+Map"
                End If
            End If
        Else
            ' IIf names "contact" only for FROM_ACTIVITY_CONTACT and "associate" for every other
            ' keyword. The jump goes straight to the result assignment.
            l_strError = "javascript:alert('Linked address not found for " & IIf(V_strKeyword = "FROM_ACTIVITY_CONTACT", "contact", "associate") & ".')"
            GoTo MapAddress_cleanup
        End If
        l_arsAT.CloseArraySet()
        
MapAddress_cleanup:
        
        ' Of the three paths, only the successful lookup closes the arrayset before reaching this
        ' label.
        MapAddress = l_strError
        l_arsAT = Nothing
        
    End Function
    
    
    ' auto event activities
    ' check if activity is marked as complete, if so, qualifies for auto event
    Private Sub CheckAutoActivity(ByRef Sys As clsSystem, v_lngActivityID As Long, v_strActivityType As String, v_blnCompleted As Boolean, v_lngContactID As Long, v_strNotes As String, Optional v_strProjectCode As String = "")
        Dim l_strSQL As String = ""
        Dim l_rstEvent As New Arrayset
        Dim l_rstActivity As New Arrayset
        
        ' Or evaluates both tests. An incomplete activity, or a type that is empty or only spaces
        ' after Trim, never starts an event.
        If v_blnCompleted = False Or Len(Trim(v_strActivityType)) = 0 Then
            ' don't execute an auto event
            Exit Sub
        End If
            
        ' Single quotes in the type code are doubled so the code fits inside the SQL string
        ' literal, so a'b is sent as a''b.
        l_strSQL = "SELECT EventID, DocumentID FROM Lookup_ActivityTypes WHERE Code = '" & Replace(v_strActivityType, "'", "''") & "'"
        If Sys.objCommonDB.OpenArraySet(l_strSQL, l_rstEvent) = True Then
            If l_rstEvent.IsEmptySet() = False Then

                ' see if there is an event associated to this activity type
                If l_rstEvent.DefField("EventID").Value(0) = 0 Then
                    l_rstEvent.CloseArraySet()
                    Exit Sub
                End If
            Else
                l_rstEvent.CloseArraySet()
                Exit Sub
            End If
        Else
            Exit Sub
        End If
        
        ' activity qualifies as a auto event
        l_rstEvent.CloseArraySet()
        
        ' check if the activity was previously completed
        l_strSQL = "SELECT Completed FROM Results_Activities WHERE ActivityID = " & v_lngActivityID
        ' The stored Completed flag acts as the prior state. Any value other than Y, or no row for
        ' the ID at all, triggers the event, while a stored Y does nothing, so the event fires
        ' only on the change to complete.
        If Sys.objCommonDB.OpenArraySet(l_strSQL, l_rstActivity) Then
            If l_rstActivity.IsEmptySet() = False Then
                If l_rstActivity.DefField("Completed").Value(0) <> "Y" Then
                    ' activity changed from incomplete to complete
                    ExecuteAutoEvent(Sys, CLng(l_rstEvent.DefField("EventID").Value(0)), v_lngContactID, False, v_strNotes, CLng(l_rstEvent.DefField("DocumentID").Value(0)), v_lngActivityID, v_strProjectCode)
                End If
            Else
                ' activity completed and no status for activity
                ExecuteAutoEvent(Sys, CLng(l_rstEvent.DefField("EventID").Value(0)), v_lngContactID, False, v_strNotes, CLng(l_rstEvent.DefField("DocumentID").Value(0)), v_lngActivityID, v_strProjectCode)
            End If
        End If
        l_rstActivity.CloseArraySet()
        
        
    End Sub
    
    ''' <summary>
    ''' Runs every detail row of the given event as a new activity, tagged AUTOEVENT and carrying
    ''' the event, document, source activity and project code.
    ''' </summary>
    Private Sub ExecuteAutoEvent(ByRef Sys As clsSystem, v_lngEventID As Long, v_lngContactID As Long, v_blnQuickAdd As Boolean, v_strNotes As String, Optional v_lngDocumentID As Long = 0, Optional v_lngActivityID As Long = 0, Optional v_strProjectCode As String = "")
        ' create a follow on activity for a specific event if number is defined
        Dim l_strSQL As String = ""
        Dim l_rstEvents As New Arrayset
        
        ' The join repeats the event name on each detail row, and ORDER BY PrintSequence fixes the
        ' order in which the activities are added.
        l_strSQL = "SELECT RE.EventName, RED.EventsDetailType, RED.ActivityType, RED.DaysFromTrigger FROM Results_EventsDetail RED INNER JOIN Results_Events RE ON RE.EventID = RED.EventID WHERE RED.EventID = " & v_lngEventID & " ORDER BY RED.PrintSequence"
        If Sys.objCommonDB.OpenArraySet(l_strSQL, l_rstEvents) = True Then
            If l_rstEvents.IsEmptySet() = False Then
                l_rstEvents.MoveFirst()
                ' Each activity's due date is today's date plus DaysFromTrigger. For example, 3
                ' gives the date three days from today, and Now.Date drops the time of day.
                Do While l_rstEvents.EOF() = False
                    ' loop through all detail records and add an activity
                    AddActivity(Sys, l_rstEvents.DefField("ActivityType").Value(0), "", "", "", DateAdd("d", CDbl(l_rstEvents.DefField("DaysFromTrigger").Value(0)), Now.Date), v_lngContactID, "", v_strNotes, 0, 0, "", v_strProjectCode, "", v_lngDocumentID, "AUTOEVENT", v_lngEventID, v_lngActivityID)
                    l_rstEvents.MoveNext()
                Loop
            
                ' The cursor is rewound so the event name is read from the first row after the
                ' loop has reached EOF.
                l_rstEvents.MoveFirst()

                ' Quick adds leave Sys.m_strErrors unchanged. Otherwise the field carries a
                ' success message, not an error, back to the caller.
                If v_blnQuickAdd = False Then
                    Sys.m_strErrors = "Auto Event " & l_rstEvents.DefField("EventName").Value(0) & " has been created!"
                End If
            End If
            l_rstEvents.CloseArraySet()
        End If
        
    End Sub
        
End Module
