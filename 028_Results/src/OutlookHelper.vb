' Pushes activities, associates and contacts from the Results database into Outlook folders, and
' writes Results IDs back onto Outlook items. The constructor starts Outlook, takes its MAPI
' namespace and calls LoadResultsLibrary, which picks the contacts and calendar folders that every
' Send method writes into. Each Send method builds a SQL query, opens it as an Arrayset and walks
' the rows. For each row it finds the matching Outlook item by a stored Results ID, or adds a new
' one, then copies the fields across and saves it. When DisplayExportOptions has the dialog open,
' the shared Form field lets the Send loops show progress on it.
Imports Microsoft.VisualBasic.Compatibility

Friend Class OutlookHelper
''' <summary>
''' Not Nothing only while DisplayExportOptions has the dialog open; the Send loops update its
''' progress label only when it is set.
''' </summary>
Public WithEvents Form As OutlookForm
''' <summary>
''' MAPI namespace from the running Outlook, used for store enumeration, default folders and
''' GetItemFromID.
''' </summary>
Public OutlookNameSpace As Object
''' <summary>
''' False when Outlook could not be started; every public method checks it first and does nothing.
''' </summary>
Private _usingOutlook As Boolean
''' <summary>
''' Calendar folder of the loaded library; Nothing when no library is loaded, which makes
''' SendAppointments return at once.
''' </summary>
Private _appts As Object
''' <summary>
''' Contacts folder of the loaded library; Nothing when no library is loaded, which makes
''' SendAssociates and SendContacts return at once.
''' </summary>
Private _contacts As Object
Private _outlook As Object
''' <summary>
''' Name of the loaded library as passed in, or "DEFAULT", or "" when none is loaded;
''' LoadResultsLibrary compares against it to skip reloading.
''' </summary>
Private _outlookDB As String

Public Sub New(Optional ByVal v_strLibraryName As String = "Results Software")
    Try
        ' If CreateObject throws, the Catch leaves _usingOutlook at its default False, so the
        ' helper stays inert instead of failing the caller.
        _outlook = CreateObject("Outlook.Application", "")
        _usingOutlook = (Err.Number = 0)
        If Not _usingOutlook Then Exit Sub
        OutlookNameSpace = _outlook.GetNamespace("MAPI")
        _usingOutlook = (Err.Number = 0)
        If Not _usingOutlook Then Exit Sub
        ' Only runs after both Outlook and its namespace were obtained, because LoadResultsLibrary
        ' dereferences OutlookNameSpace.
        LoadResultsLibrary(v_strLibraryName)
    Catch
    End Try
End Sub

Public Sub ChangeOutlookDB(ByRef v_strDBName As String)
    ' Reloads only when the name differs, ignoring case, from the current library; the ByRef
    ' argument is not modified.
    LoadResultsLibrary(v_strDBName)
End Sub
Public Sub DisplayExportOptions()
    Dim l_intCount As Integer
    Dim l_intCounter As Integer
    
    If Not _usingOutlook Then
        ' Without Outlook the dialog is never built, so Form stays Nothing.
        MsgBox("This module requires Microsoft Outlook to be installed.", MsgBoxStyle.Information + MsgBoxStyle.OkOnly)
    Else
        Form = New OutlookForm
        ' Form is assigned before ShowDialog so that Send methods called from the modal dialog can
        ' report progress through the Form field.
        Form.UsingOutlook = _usingOutlook
        Form.cboOutlookDB.Items.Clear()
        l_intCount = OutlookNameSpace.Folders.Count
        ' Outlook collections are 1-based, so the loop runs from 1 to Count inclusive and lists
        ' every top-level store name.
        For l_intCounter = 1 To l_intCount
            Form.cboOutlookDB.Items.Add(OutlookNameSpace.Folders(l_intCounter).Name)
        Next l_intCounter
        ' Preselects the current library name; it is "DEFAULT" when the default folders are in
        ' use, and blank when no library is loaded.
        Form.cboOutlookDB.Text = _outlookDB
        Form.ShowDialog()
        ' Cleared after the dialog closes, so later Send calls made outside the dialog skip the
        ' progress updates.
        Form = Nothing
    End If
End Sub

''' <summary>
''' v_strFrom and v_strWhere are ByRef, so the caller's strings come back holding the joined FROM
''' clause and the final WHERE clause. v_blnMimicVCard drops the calendar and start-time filters and
''' opens each saved item on screen.
''' </summary>
Public Sub SendAppointments(Optional ByRef v_strFrom As String = "", Optional ByRef v_strWhere As String = "", Optional ByVal v_blnMimicVCard As Boolean = False)
    
    Dim l_rstActivitiesSet As CommonDBLayer.Arrayset

    On Error GoTo L2
    If Not _usingOutlook Or _appts Is Nothing Then Exit Sub
    If Len(v_strFrom) = 0 Then v_strFrom = "Results_Activities"
    ' The join is added only if the caller's FROM does not already mention Lookup_ActivityTypes,
    ' because the SELECT needs Lookup_ActivityTypes.Description.
    If InStr(1, UCase(v_strFrom), UCase("Lookup_ActivityTypes")) = 0 Then
        ' A FROM with a space is already a join expression, so it is wrapped in parentheses to
        ' keep it grouped as one unit before the new join is attached. For example, "A INNER JOIN
        ' B ON x" becomes "(A INNER JOIN B ON x) LEFT JOIN Lookup_ActivityTypes ...".
        If InStr(1, v_strFrom, " ") > 0 Then v_strFrom = "(" & v_strFrom & ")"
        v_strFrom = v_strFrom & _
            " LEFT JOIN Lookup_ActivityTypes ON Results_Activities.ActivityType = Lookup_ActivityTypes.Code"
    End If
    If Len(v_strWhere) = 0 Then
        ' The default filter takes uncompleted activities that start on or after the date seven
        ' days before today; SQLDate formats that date for the configured database type.
        v_strWhere = "Results_Activities.Completed = 'N' AND Results_Activities.StartDate >= " & SWUtilities.SQLDate(Program.Sys.DB_Type, _
            DateAdd(Microsoft.VisualBasic.DateInterval.Day, -7#, Today()), Nothing)
        ' The default filter is then passed through the activity table's record restrictions; a
        ' caller-supplied WHERE is used as given.
        v_strWhere = SWResults.GetRecordRestrictions(Program.G_con_intTableActivities, v_strWhere)
    End If
    If Not v_blnMimicVCard Then
        ' Appended unconditionally with AND, so the WHERE must already be non-empty here; it
        ' always is on the default path.
        v_strWhere = v_strWhere & " AND Results_Activities.ShowInCalendar = 'Y'"
    End If
    Dim l_strSQL As String = "SELECT Results_Activities.ActivityID, Results_Activities.ContactID, Results_Activities.AssociateID, Results_Activities.StartDateTime, Results_Activities.DurationTotal, Results_Activities.Priority, Results_Activities.Private,"
    l_strSQL = l_strSQL & " Results_Activities.Description AS Subject, Results_Activities.Notes, Results_Activities.ActivityType, Lookup_ActivityTypes.Description, Results_Activities.AlarmIsSet, Results_Activities.AlarmRemindBefore  , Results_Activities.Completed, Results_Activities.AllDayActivity, Results_Activities.Location, "
    l_strSQL = l_strSQL & " Results_Activities.Description AS ActivityDescription "
    l_strSQL = l_strSQL & "FROM " & v_strFrom
    If Not v_blnMimicVCard Then
        ' Normal export skips activities without a start time. The vCard path uses 1=1, so each
        ' later condition can still be attached with AND.
        l_strSQL = l_strSQL & " WHERE NOT StartDateTime IS NULL"
    Else
        l_strSQL = l_strSQL & " WHERE 1=1 "
    End If
    If Len(v_strWhere) > 0 Then l_strSQL = l_strSQL & " AND " & v_strWhere
    l_strSQL = l_strSQL & " ORDER BY StartDateTime"
    ' A failed open or an empty set ends the export quietly, without any message.
    If Not Program.CommonDB.OpenArraySet(l_strSQL, l_rstActivitiesSet) Then Exit Sub
    If l_rstActivitiesSet.IsEmptySet Then Exit Sub
    
    Dim l_objOlApt As Object
    Dim l_objOlApp As Object
    Dim l_objOlCont As Object
    Dim l_strSearch As String
    Dim l_strNotes As String
    Dim l_lngLocationTagPosition As Integer
    Dim l_lngNotesStartPosition As Integer
    Dim l_strLocation As String
    Dim b_blnerr As Boolean
    With l_rstActivitiesSet
        While Not .EOF
            If Not Form Is Nothing Then
                ' Shows AbsolutePosition+1 over ArrayCount+1 as the progress text; DoEvents lets
                ' the modal dialog repaint during the loop.
                Form.lblProcess.Text = "Exporting Activities - Record " & .AbsolutePosition + 1 & "/" & .ArrayCount + 1
                System.Windows.Forms.Application.DoEvents()
            End If
            l_objOlApt = Nothing
            
            ' The Results ActivityID is kept in the appointment's Mileage property, so an
            ' appointment exported before is found and overwritten rather than duplicated.
            l_strSearch = "[Mileage] = """ & .Fields("ActivityID").Value & """"
            
            l_objOlApt = _appts.Items().Find(l_strSearch)

            If l_objOlApt Is Nothing Then
                l_objOlApt = _appts.Items.Add
            End If
            
            ' Every field below is written through the Redemption safe wrapper, which wraps the
            ' Outlook item found or added just above.
            l_objOlApp = Redemption.RedemptionLoader.new_SafeAppointmentItem()
            
            l_objOlApp.item = l_objOlApt
            l_objOlApp.start = .Fields("StartDateTime").Value
            ' All-day rows ignore DurationTotal; the other rows take their duration in minutes
            ' from it.
            If .Fields("Alldayactivity").Value = "Y" Then
                l_objOlApp.AllDayEvent = True
            Else
                l_objOlApp.Duration = .Fields("Durationtotal").Value
                l_objOlApp.AllDayEvent = False
            End If
            ' Maps the Results priority to Outlook importance: H gives high (2), L gives low (0),
            ' and any other value, including null, gives normal (1).
            Select Case .Fields("Priority").Value
            Case "H"
                l_objOlApp.Importance = 2
            Case "L"
                l_objOlApp.Importance = 0
            Case Else
                l_objOlApp.Importance = 1
            End Select
            ' The category reads as the type description plus its code, for example "Meeting
            ' (MTG)".
            l_objOlApp.Categories = .Fields("Description").Value & " (" & .Fields("ActivityType").Value & ")"
            l_objOlApp.Subject = .Fields("Subject").Value
            l_strLocation = ""
            l_strNotes = CStr(QBIGlobals.NullB(.Fields("Notes").Value))
            l_lngNotesStartPosition = 0
            ' Notes may carry an embedded location as "Location: <place> Label ... . - <notes>".
            ' Example: "Location: Room 5 Label: Blue. - Call back". The tag is at 1 and "Label" at
            ' 18. Mid(notes, 10, 8) gives " Room 5 ", which trims to "Room 5". ". -" is at 29, so
            ' the body becomes "Call back".
            l_lngLocationTagPosition = InStr(l_strNotes, "Location: ")
            If l_lngLocationTagPosition <> 0 Then
                ' The search for "Label" starts at the tag, so a "Label" earlier in the text is
                ' ignored; without a "Label" after the tag, nothing is parsed.
                l_lngNotesStartPosition = InStr(l_lngLocationTagPosition, l_strNotes, "Label")
            End If
            If l_lngNotesStartPosition <> 0 Then
                l_strLocation = Trim(Mid(l_strNotes, l_lngLocationTagPosition + 9, l_lngNotesStartPosition - l_lngLocationTagPosition - 9))
                l_lngNotesStartPosition = InStr(l_lngNotesStartPosition, l_strNotes, ". -")
                ' If ". -" is missing, the location is still set but the notes are left whole.
                If l_lngNotesStartPosition > 0 Then l_strNotes = Trim(Mid(l_strNotes, (l_lngNotesStartPosition) + 3))
                l_objOlApp.Location = l_strLocation
            End If
            ' A non-empty Location column takes priority over a location parsed out of the notes.
            If .Fields("Location").Value <> "" Then l_objOlApp.Location = .Fields("Location").Value
            l_objOlApp.body = l_strNotes
            ' Private rows get Outlook sensitivity private (2); all other rows get normal (0).
            l_objOlApp.Sensitivity = IIf(.Fields("Private").Value = "Y", 2, 0)
            l_objOlApp.ReminderSet = (.Fields("AlarmIsSet").Value = "Y")
            l_objOlApp.ReminderMinutesBeforeStart = .Fields("AlarmRemindBefore").Value
            l_objOlApp.mileage = .Fields("ActivityID").Value
            ' ContactID, AssociateID and the load time are also written as user properties on the
            ' appointment.
            l_objOlApp.UserProperties("ContactID") = .Fields("ContactID").Value
            l_objOlApp.UserProperties("AssociateID") = .Fields("AssociateID").Value
            l_objOlApp.UserProperties("LoadDate") = VB6.Format(Now, "general date")
            
            If .Fields("ContactID").Value > 0 Then
                ' Contacts are matched on the same key the contact exports write: CustomerID holds
                ' the ContactID and OrganizationalIDNumber holds the AssociateID.
                l_strSearch = "[Customer ID] = """ & .Fields("ContactID").Value & """ AND [OrganizationalIDNumber] = """ & .Fields("AssociateID").Value & """"
                l_objOlCont = _contacts.Items().Find(l_strSearch)
                If Not l_objOlCont Is Nothing Then
                    b_blnerr = False
                    ' A failing Links.Add jumps to L0, which sets b_blnerr and resumes here, so
                    ' the contact is added as a resolved recipient instead. MeetingStatus 1 then
                    ' makes the appointment a meeting.
                    On Error GoTo L0
                    l_objOlApp.Links.Add(l_objOlCont)
                    On Error GoTo L2
                    If b_blnerr Then
                        QuickAddMod.PointToRedemptionDLLs()
                        Dim l_objSafeContact As Object = Redemption.RedemptionLoader.new_SafeContactItem()
                        l_objSafeContact.item = l_objOlCont
                        Dim l_strRecipient As String = l_objSafeContact.EMail1displayname
                        ' When the contact has no e-mail display name, its last-first name is used
                        ' as the recipient text.
                        If l_strRecipient = "" Then
                            l_strRecipient = l_objSafeContact.LastFirstSpaceOnly
                        End If
                        l_objOlApp.Recipients.Add(l_strRecipient)
                        l_objOlApp.Recipients.ResolveAll()
                        l_objOlApp.MeetingStatus = 1
                    End If
                End If
            End If
            Dim p_strFields As String
            Dim l_rstReturnSet As CommonDBLayer.Arrayset = Nothing
            ' In this mode the contact's address, name and phone replace the Location, body and
            ' Subject set above. The Subject reads as "DisplayName phone ext  ActivityID".
            If Program.isGARVIRIOCS Then

                p_strFields = ",AddressLine1,AddressLine2,City,State,ZipCode,Country,DisplayName,PhoneWork,PhoneWorkExt"
                SWResults.GetContactNameFromRecID(l_rstActivitiesSet.DefField("ContactID").Value, p_strFields, l_rstReturnSet)

                Dim l_strCity As String
                Dim l_strAddress As String
                Dim l_strDispName As String
                Dim l_strLocForSubject As String
                l_strCity = QBIGlobals.NullB(l_rstReturnSet.DefField("City").Value)
                ' A non-empty city gets a "}" marker in front of it. The marker survives the
                ' collapse of double spaces and then becomes a space, leaving two spaces before
                ' the city. For example, "1 Main  }Town , ST" collapses to "1 Main }Town , ST" and
                ' ends as "1 Main  Town , ST".
                l_strCity = IIf(l_strCity = "", "", "}") & l_strCity & " "

                l_strAddress = QBIGlobals.NullB(l_rstReturnSet.DefField("AddressLine1").Value) & " "
                l_strAddress = l_strAddress & QBIGlobals.NullB(l_rstReturnSet.DefField("AddressLine2").Value) & " "
                l_strAddress = l_strAddress & l_strCity & ", " & QBIGlobals.NullB(l_rstReturnSet.DefField("State").Value) & " "
                l_strAddress = l_strAddress & QBIGlobals.NullB(l_rstReturnSet.DefField("ZipCode").Value) & " " & QBIGlobals.NullB(l_rstReturnSet.DefField("Country").Value)
                l_strAddress = Trim(l_strAddress)
                ' Repeats until no double space remains; blank address parts would otherwise leave
                ' runs of spaces.
                Do While InStr(l_strAddress, "  ") > 0
                    l_strAddress = Replace(l_strAddress, "  ", " ")
                Loop
                l_strAddress = Replace(l_strAddress, "}", " ")

                l_strLocForSubject = l_strAddress

                l_strDispName = Trim(QBIGlobals.NullB(l_rstReturnSet.DefField("PhoneWork").Value) & " " & QBIGlobals.NullB(l_rstReturnSet.DefField("PhoneWorkExt").Value))
                l_strDispName = l_rstReturnSet.DefField("DisplayName").Value & " " & l_strDispName & "  " & Trim(CStr(l_rstActivitiesSet.Fields("ActivityID").Value))

                l_objOlApp.Location = l_strLocForSubject

                l_objOlApp.body = QBIDAO.QP(l_rstActivitiesSet.Fields("ActivityDescription").Value)
                l_objOlApp.Subject = l_strDispName
            End If

            ' A save error jumps to L1, which shows the error with the start time and resumes, so
            ' one bad row does not stop the rest of the export.
            On Error GoTo L1
            l_objOlApp.Save()
            If v_blnMimicVCard Then l_objOlApp.display()
            ' Restores the general handler before moving on, so later errors in the loop go to L2
            ' again.
            On Error GoTo L2
            .MoveNext()
        End While
    End With
    
    l_objOlApp = Nothing
    Exit Sub
    
' Reached only from the Links.Add call; it flags the failure for the recipient fallback.
L0:
    b_blnerr = True
    Resume Next
L1:
    MsgBox("Could not save appointment to Outlook. " & ErrorToString() & vbNewLine & l_objOlApp.Start)
    Resume Next
L2:
    ' Any other error in the loop shows the failing search string and start time, then resumes at
    ' the next statement, so the row continues to be processed.
    MsgBox("1.1 Problem sending appointments to Outlook " & Err.Description & vbNewLine & Err.Erl & " [" & l_strSearch & "]" & If(l_objOlApp Is Nothing, "", l_objOlApp.Start))
    Resume Next
End Sub


''' <summary>
''' Both arguments are ByRef, so the caller's strings come back holding the joined FROM and the
''' restricted WHERE. Each associate becomes an Outlook contact keyed by ContactID and AssociateID.
''' </summary>
Public Sub SendAssociates(Optional ByRef v_strFrom As String = "", Optional ByRef v_strWhere As String = "")
    
    Dim l_rstCompanyAssociatesSet As CommonDBLayer.Arrayset
    
    If Not _usingOutlook Or _contacts Is Nothing Then Exit Sub
    If Len(v_strFrom) = 0 Then v_strFrom = "Results_ContactAssociates"
    ' Results_Contacts is joined so the export can read the parent contact's type and name; it is
    ' skipped when Lookup_ContactTypes is already present.
    If InStr(1, UCase(v_strFrom), UCase("Lookup_ContactTypes")) = 0 Then
        If InStr(1, v_strFrom, " ") > 0 Then v_strFrom = "(" & v_strFrom & ")"
        v_strFrom = v_strFrom & _
            " INNER JOIN Results_Contacts ON Results_ContactAssociates.ContactID = Results_Contacts.ContactID"
    End If
    ' Attaches Lookup_ContactTypes, grouping the FROM in parentheses first if it is already a join
    ' expression.
    If InStr(1, UCase(v_strFrom), UCase("Lookup_ContactTypes")) = 0 Then
        If InStr(1, v_strFrom, " ") > 0 Then v_strFrom = "(" & v_strFrom & ")"
        v_strFrom = v_strFrom & _
            " LEFT JOIN Lookup_ContactTypes ON Results_Contacts.ContactType = Lookup_ContactTypes.Code"
    End If
    If Len(v_strWhere) = 0 Then
        ' Only a blank WHERE is replaced with the associate table's record restrictions; if that
        ' result is also blank, the query has no WHERE at all.
        v_strWhere = SWResults.GetRecordRestrictions(Program.G_con_intTableContactAssociates, v_strWhere)
    End If
    Dim l_strSQL As String
    l_strSQL = "SELECT Results_ContactAssociates.ContactID, Results_ContactAssociates.AssociateID, "
    l_strSQL = l_strSQL & "Results_ContactAssociates.Prefix, Results_ContactAssociates.FirstName, "
    l_strSQL = l_strSQL & "Results_ContactAssociates.MiddleName, Results_ContactAssociates.LastName, "
    l_strSQL = l_strSQL & "Results_ContactAssociates.Suffix, Results_ContactAssociates.DisplayName, "
    l_strSQL = l_strSQL & "Results_ContactAssociates.JobTitle, Results_ContactAssociates.CompanyName, "
    l_strSQL = l_strSQL & "Results_ContactAssociates.AddressLine1, Results_ContactAssociates.AddressLine2, "
    l_strSQL = l_strSQL & "Results_ContactAssociates.City, Results_ContactAssociates.State, "
    l_strSQL = l_strSQL & "Results_ContactAssociates.ZipCode, Results_ContactAssociates.Country, "
    l_strSQL = l_strSQL & "Results_ContactAssociates.PhoneWork, Results_ContactAssociates.PhoneWorkExt, "
    l_strSQL = l_strSQL & "Results_ContactAssociates.PhoneHome, Results_ContactAssociates.PhoneHomeExt, "
    l_strSQL = l_strSQL & "Results_ContactAssociates.PhoneFax, Results_ContactAssociates.PhoneFaxExt, "
    l_strSQL = l_strSQL & "Results_ContactAssociates.PhoneMobile, Results_ContactAssociates.PhoneMobileExt, "
    l_strSQL = l_strSQL & "Results_ContactAssociates.PhonePager, Results_ContactAssociates.PhonePagerExt, "
    l_strSQL = l_strSQL & "Results_ContactAssociates.Email, Results_ContactAssociates.WebSite, Results_ContactAssociates.Remarks, "
    l_strSQL = l_strSQL & "Results_ContactAssociates.UpdatedOn, Results_Contacts.ContactType, "
    l_strSQL = l_strSQL & "Results_Contacts.DisplayName AS ContactName, Lookup_ContactTypes.Description "
    l_strSQL = l_strSQL & "FROM " & v_strFrom
    If Len(v_strWhere) > 0 Then l_strSQL = l_strSQL & " WHERE " & v_strWhere
    If Not Program.CommonDB.OpenArraySet(l_strSQL, l_rstCompanyAssociatesSet) Then Exit Sub
    If l_rstCompanyAssociatesSet.IsEmptySet Then Exit Sub
    
    QuickAddMod.PointToRedemptionDLLs()
    Dim l_objOlCont As Object
    ' One safe wrapper is created and pointed at each row's contact in turn through its item
    ' property.
    Dim l_objSafeCont As Object = Redemption.RedemptionLoader.new_SafeContactItem()
    Dim l_strSearch As String
    With l_rstCompanyAssociatesSet
        While Not .EOF
            If Not Form Is Nothing Then
                Form.lblProcess.Text = "Exporting Associates - Record " & .AbsolutePosition + 1 & "/" & .ArrayCount + 1
                System.Windows.Forms.Application.DoEvents()
            End If
            l_objOlCont = Nothing
            ' This key must match the one SendAppointments uses to link appointments to
            ' associates, or the links will not find these contacts.
            l_strSearch = "[Customer ID] = """ & .Fields("ContactID").Value & """ AND [OrganizationalIDNumber] = """ & .Fields("AssociateID").Value & """"
            l_objOlCont = _contacts.Items().Find(l_strSearch)

            If l_objOlCont Is Nothing Then
                l_objOlCont = _contacts.Items.Add
            End If
            l_objOlCont.lastname = .Fields("lastname").Value
            l_objOlCont.firstname = .Fields("firstname").Value
            l_objOlCont.MiddleName = .Fields("MiddleName").Value
            l_objOlCont.Title = .Fields("Prefix").Value
            l_objOlCont.Suffix = .Fields("Suffix").Value
            l_objOlCont.FileAs = .Fields("DisplayName").Value
            l_objOlCont.JobTitle = .Fields("JobTitle").Value
            l_objOlCont.companyname = .Fields("companyname").Value
            ' Associates, like contacts, get both lines in BusinessAddressStreet.
            l_objOlCont.BusinessAddressStreet = SWUtilities.CharacterCheck(.Fields("AddressLine1").Value) & Chr(13) & SWUtilities.CharacterCheck(.Fields("AddressLine2").Value)
            l_objOlCont.BusinessAddressCity = .Fields("City").Value
            l_objOlCont.BusinessAddressState = .Fields("State").Value
            l_objOlCont.BusinessAddressPostalCode = .Fields("zipCode").Value
            l_objOlCont.BusinessAddressCountry = .Fields("Country").Value
            ' An extension is added only when it is non-empty. For example, "555-0100" with
            ' extension "12" becomes "555-0100 x12".
            l_objOlCont.BusinessTelephoneNumber = .Fields("PhoneWork").Value & IIf(Len(.Fields("PhoneWorkExt").Value) > 0, " x" & .Fields("PhoneWorkExt").Value, "")
            l_objOlCont.HomeTelephoneNumber = .Fields("PhoneHome").Value & IIf(Len(.Fields("PhoneHomeExt").Value) > 0, " x" & .Fields("PhoneHomeExt").Value, "")
            l_objOlCont.BusinessFaxNumber = .Fields("PhoneFax").Value & IIf(Len(.Fields("PhoneFaxExt").Value) > 0, " x" & .Fields("PhoneFaxExt").Value, "")
            l_objOlCont.MobileTelephoneNumber = .Fields("PhoneMobile").Value & IIf(Len(.Fields("PhoneMobileExt").Value) > 0, " x" & .Fields("PhoneMobileExt").Value, "")
            l_objOlCont.PagerNumber = .Fields("PhonePager").Value & IIf(Len(.Fields("PhonePagerExt").Value) > 0, " x" & .Fields("PhonePagerExt").Value, "")
            l_objOlCont.WebPage = .Fields("WebSite").Value
            ' The body names the parent contact and its ContactID, so an associate can be traced
            ' back in Results.
            l_objOlCont.body = "Associate of: " & .Fields("contactname").Value & " (Contact ID: " & .Fields("ContactID").Value & ")"
            l_objOlCont.Categories = .Fields("Description").Value & " (" & .Fields("ContactType").Value & ")"
            l_objOlCont.CustomerID = .Fields("ContactID").Value
            l_objOlCont.OrganizationalIDNumber = .Fields("AssociateID").Value
            ' User1 holds the time of this export.
            l_objOlCont.User1 = VB6.Format(Now, "general date")
            l_objSafeCont.item = l_objOlCont
            ' E-mail is assigned through the safe wrapper rather than through the Outlook item;
            ' the item is saved afterwards.
            l_objSafeCont.Email1Address = .Fields("email").Value
            l_objOlCont.Save()
            .MoveNext()
        End While
    End With
    
    l_objOlCont = Nothing
    l_objSafeCont = Nothing
End Sub

''' <summary>
''' Picks the contacts either from a named search or from a WHERE clause, then creates or updates
''' one Outlook contact per row. The numbered lines feed Err.Erl in the error message.
''' </summary>
Public Sub SendContacts(ByRef v_strFrom As String, ByRef v_intNamedSearchID As Integer, Optional ByVal v_strWhere As String = "")
    ' SendContacts: exports contacts to MS Outlook.
    
    Dim l_strSQL As String
    Dim l_objSet As CommonDBLayer.Arrayset
    Dim l_objCont As Object
    Dim l_objSafeCont As Object
    Dim l_strSearch As String
    Dim l_rst As CommonDBLayer.Arrayset
    On Error GoTo L0
    
    ' Find the contacts
1000: If Not _usingOutlook Or _contacts Is Nothing Then Exit Sub
1200: If v_intNamedSearchID > 0 Then
        'Fetch the contacts from a specific named search
1300:   If Program.Sys.Configuration.PreviewNewScreens = "Y" Then
            ' Drops the first eight characters of v_strFrom, so in this mode the argument must be
            ' at least eight characters long.
            l_strSQL = SWUtilities.AdvancedFindAutoFramework(v_strFrom.Substring(8), v_intNamedSearchID)
        Else
            l_strSQL = SWUtilities.AdvancedFindAuto(v_intNamedSearchID, Program.G_con_intTableContacts, False, "", "", False)
        End If
    Else
        'Fetch a subset of contacts unrestricted by any specific named search.
1400:   l_strSQL = v_strWhere
        ' Falls back to the contacts table's record restrictions when no WHERE is given.
        If Len(l_strSQL) = 0 Then l_strSQL = SWResults.GetRecordRestrictions(Program.G_con_intTableContacts, "")
1420:   If Len(l_strSQL) > 0 Then
            l_strSQL = "Select * from Results_Contacts WHERE " & l_strSQL
        Else    'give all contacts
            ' A condition that any real ContactID meets, used when there is neither a WHERE nor a
            ' restriction, so every contact is taken.
            l_strSQL = "Select * from Results_Contacts WHERE Results_Contacts.ContactID > -99999"
        End If
    End If
    
1500: If Not Program.CommonDB.OpenArraySet(l_strSQL, l_objSet) Then Exit Sub
1600: If l_objSet.IsEmptySet Then Exit Sub
    
1700: QuickAddMod.PointToRedemptionDLLs() ' init redemption classes
1710: l_objSafeCont = Redemption.RedemptionLoader.new_SafeContactItem()
    
1720: With l_objSet
        While Not .EOF
            If Not Form Is Nothing Then
                Form.lblProcess.Text = "Exporting Contacts - Record " & .AbsolutePosition + 1 & "/" & .ArrayCount + 1
                System.Windows.Forms.Application.DoEvents()
            End If
1800:       l_objCont = Nothing
            l_strSearch = "[Customer ID] = """ & .Fields("ContactID").Value & """ AND [OrganizationalIDNumber] = ""0"""
            ' Top-level contacts carry OrganizationalIDNumber "" or "0"; this keeps them apart
            ' from associates of the same ContactID. UpdateContactID writes "" for AssociateID 0.
            l_strSearch = "[Customer ID] = """ & .Fields("ContactID").Value & """ AND ([OrganizationalIDNumber] = """" or [OrganizationalIDNumber] = ""0"")"
            l_objCont = _contacts.Items().Find(l_strSearch)
1900:       If l_objCont Is Nothing Then
                l_objCont = _contacts.Items.Add
            End If
2000:       l_objCont.lastname = .Fields("lastname").Value
            l_objCont.firstname = .Fields("firstname").Value
            l_objCont.MiddleName = .Fields("MiddleName").Value
            l_objCont.Title = .Fields("Prefix").Value
            l_objCont.Suffix = .Fields("Suffix").Value
            l_objCont.FileAs = .Fields("DisplayName").Value
            l_objCont.JobTitle = .Fields("JobTitle").Value
    
2200:       l_objCont.companyname = .Fields("companyname").Value
            l_objCont.BusinessAddressStreet = SWUtilities.CharacterCheck(.Fields("AddressLine1").Value) & Chr(13) & SWUtilities.CharacterCheck(.Fields("AddressLine2").Value)
            l_objCont.BusinessAddressCity = .Fields("City").Value
            l_objCont.BusinessAddressState = .Fields("State").Value
            l_objCont.BusinessAddressPostalCode = .Fields("zipCode").Value
            l_objCont.BusinessAddressCountry = .Fields("Country").Value
            l_objCont.BusinessTelephoneNumber = .Fields("PhoneWork").Value & IIf(Len(.Fields("PhoneWorkExt").Value) > 0, " x" & .Fields("PhoneWorkExt").Value, "")
            l_objCont.HomeTelephoneNumber = .Fields("PhoneHome").Value & IIf(Len(.Fields("PhoneHomeExt").Value) > 0, " x" & .Fields("PhoneHomeExt").Value, "")
            l_objCont.BusinessFaxNumber = .Fields("PhoneFax").Value & IIf(Len(.Fields("PhoneFaxExt").Value) > 0, " x" & .Fields("PhoneFaxExt").Value, "")
            l_objCont.MobileTelephoneNumber = .Fields("PhoneMobile").Value & IIf(Len(.Fields("PhoneMobileExt").Value) > 0, " x" & .Fields("PhoneMobileExt").Value, "")
    
2400:       l_objCont.WebPage = .Fields("WebSite").Value
    
            ' Notes are copied into the body only when the configuration flag is "Y"; otherwise an
            ' existing body is left unchanged.
            If Program.Sys.Configuration.IncludeContactNotesInOIMExport = "Y" Then
                l_objCont.body = .Fields("Notes").Value
            End If
            
2600:       l_strSQL = "Select Description from Lookup_ContactTypes Where Code = " & WinAPIUtilities.SQLString(.Fields("ContactType").value)
            ' Looks up the type description for each row, which costs one query per contact.
            Program.CommonDB.OpenArraySet(l_strSQL, l_rst)
2700:       l_objCont.Categories = l_rst.Fields("Description").Value & " (" & .Fields("ContactType").Value & ")"
            l_objCont.CustomerID = .Fields("ContactID").Value
            ' Zero marks the Outlook contact as a company contact rather than an associate,
            ' matching the search key above.
            l_objCont.OrganizationalIDNumber = 0
            l_objCont.User1 = VB6.Format(Now, "general date")
    
2800:       l_objSafeCont.item = l_objCont
            l_objSafeCont.Email1Address = .Fields("email").Value
    
2900:       l_objCont.Save()
    
            .MoveNext()
        End While
    End With
    
3000: l_objCont = Nothing
    l_objSafeCont = Nothing
    
    Exit Sub
    
L0:
    ' The handler does not resume, so the first error ends the whole export after reporting the
    ' numbered line and the description.
    MsgBox("Error in send contacts to outlook " & Err.Erl & " " & Err.Description)
End Sub

''' <summary>
''' Finds the appointment by EntryID and StoreID and stores the ActivityID in Mileage, the key
''' SendAppointments searches on. It returns an UpdateItem XML fragment even when the item was not
''' found, and "" without Outlook.
''' </summary>
Public Function UpdateActivityID(ByVal r_strEntryID As String, _
    ByVal r_strStoreID As String, _
    ByVal r_lngActivityID As Integer) As String

    Dim l_objAppt As Object

    UpdateActivityID = ""
    If Not _usingOutlook Then Exit Function
    ' GetItemFromID uses the IDs exactly as passed in.
    l_objAppt = OutlookNameSpace.GetItemFromID(r_strEntryID, r_strStoreID)
    If Not l_objAppt Is Nothing Then
        l_objAppt.mileage = r_lngActivityID
        l_objAppt.Save()
    Else
        MsgBox("could not find an appointment!")
    End If

    'Build response XML
    UpdateActivityID = "<UpdateItem>" & vbNewLine
    UpdateActivityID = UpdateActivityID & "<EntryID>" & r_strEntryID & "</EntryID>" & vbNewLine
    UpdateActivityID = UpdateActivityID & "<StoreID>" & r_strStoreID & "</StoreID>" & vbNewLine
    UpdateActivityID = UpdateActivityID & "<ActivityID>" & CStr(r_lngActivityID) & "</ActivityID>" & vbNewLine
    UpdateActivityID = UpdateActivityID & "</UpdateItem>" & vbNewLine
End Function

''' <summary>
''' Writes ContactID to CustomerID and the AssociateID to OrganizationalIDNumber, so the Send
''' methods can match the Outlook contact later. The returned XML echoes ContactID but not
''' AssociateID.
''' </summary>
Public Function UpdateContactID(ByVal r_strEntryID As String, _
    ByVal r_strStoreID As String, _
    ByVal r_lngContactID As Integer, ByVal r_lngAssociateID As Integer) As String

    'Outlook tends to change the EntryID, so if you modify an existing item it has probably got a new EntryID.
    'You should never cache an EntryID. Retrieve a fresh copy each time MAPIFolder.Items is
    'called to refresh the UI, otherwise a bad EntryID could end up being used.
    Dim l_objContact As Object
    
    UpdateContactID = ""
    If Not _usingOutlook Then Exit Function
    l_objContact = OutlookNameSpace.GetItemFromID(r_strEntryID, r_strStoreID)
    If Not l_objContact Is Nothing Then
        l_objContact.CustomerID = r_lngContactID
        If r_lngAssociateID <> 0 Then
            l_objContact.OrganizationalIDNumber = r_lngAssociateID
        Else
            ' AssociateID 0 clears the field to "", which SendContacts accepts as a top-level
            ' contact.
            l_objContact.OrganizationalIDNumber = ""
        End If
        l_objContact.Save()
    Else
        MsgBox("could not find a name!")
    End If

    'Build response XML
    UpdateContactID = "<UpdateItem>" & vbNewLine
    UpdateContactID = UpdateContactID & "<EntryID>" & r_strEntryID & "</EntryID>" & vbNewLine
    UpdateContactID = UpdateContactID & "<StoreID>" & r_strStoreID & "</StoreID>" & vbNewLine
    UpdateContactID = UpdateContactID & "<ContactID>" & CStr(r_lngContactID) & "</ContactID>" & vbNewLine
    UpdateContactID = UpdateContactID & "</UpdateItem>" & vbNewLine
End Function
''' <summary>
''' Points _contacts and _appts at the "Contacts" and "Calendar" subfolders of the named top-level
''' store, or at the default folders for "DEFAULT". Any failure leaves no library loaded.
''' </summary>
Private Sub LoadResultsLibrary(Optional ByRef v_strLibrary As String = "Results Software")
    
    Dim l_intCount As Integer
    Dim l_intCounter As Integer

    Dim l_blnFound As Boolean
    
    ' Asking again for the current library, in any letter case, keeps the existing folders.
    If UCase(_outlookDB) = UCase(v_strLibrary) Then Exit Sub
    
    ' State is reset before the lookup, so an unknown name leaves _contacts and _appts Nothing,
    ' and the Send methods do nothing.
    _contacts = Nothing
    _appts = Nothing
    _outlookDB = ""
    
    If v_strLibrary.ToUpper() = "DEFAULT" Then
        ' Uses Outlook's default Contacts (10) and Calendar (9) folders instead of a named store.
        _contacts = OutlookNameSpace.GetDefaultFolder(10) ' olFolderContacts
        _appts = OutlookNameSpace.GetDefaultFolder(9) ' olFolderCalendar
        _outlookDB = "DEFAULT"
    Else
    
        Try
            l_intCount = OutlookNameSpace.Folders.Count
            l_intCounter = 1
            ' Case-insensitive, 1-based search over the top-level stores; on a match, l_intCounter
            ' stays at that store's index.
            Do While l_intCounter <= l_intCount
                If UCase(OutlookNameSpace.Folders.Item(l_intCounter).Name) = UCase(v_strLibrary) Then
                    l_blnFound = True
                    Exit Do
                End If
                l_intCounter = l_intCounter + 1
            Loop
            If Not l_blnFound Then
                ' Only the "Results Software" store is created when missing; any other unknown
                ' name exits with nothing loaded.
                If UCase(v_strLibrary) = "RESULTS SOFTWARE" Then
                    ' The new .pst sits in the data directory and is named after the user ID, so
                    ' each user gets a separate file.
                    OutlookNameSpace.AddStore(Program.Sys.Configuration.DataDirectory & "Results_Data_" & Program.Security.ProperUserID & ".pst")
                    ' Relies on the newly added store being the last one in Folders, then renames
                    ' it and gives it Contacts, Calendar and InBox subfolders.
                    l_intCounter = OutlookNameSpace.Folders.Count
                    OutlookNameSpace.Folders.Item(l_intCounter).Name = "Results Software"
                    OutlookNameSpace.Folders.Item(l_intCounter).Folders.Add("Contacts", 10) ' olFolderContacts
                    OutlookNameSpace.Folders.Item(l_intCounter).Folders.Add("Calendar", 9) ' olFolderCalendar
                    OutlookNameSpace.Folders.Item(l_intCounter).Folders.Add("InBox", 6) ' olFolderInbox
                Else
                    Exit Sub
                End If
            End If
            _outlookDB = v_strLibrary
            ' Both subfolders must exist under these exact names; if a lookup fails, the Catch
            ' swallows the error and _contacts or _appts stays Nothing.
            _contacts = OutlookNameSpace.Folders.Item(l_intCounter).Folders("Contacts")
            _appts = OutlookNameSpace.Folders.Item(l_intCounter).Folders("Calendar")
        Catch
        
        End Try
    End If
End Sub

''' <summary>
''' Adds the contact's first e-mail address as a recipient of the appointment, reading it through
''' the Redemption safe contact wrapper. The recipient is not resolved here.
''' </summary>
Public Sub SetRecipUsingRedemption(ByVal l_objAppointment As Object, ByVal l_objContact As Object)
    'VBA never resolves appointment item contacts

    Dim l_objSafeConItm As Object
    'seems outlook hates appointment recipients that aren't resolved but does not mind contact links
    QuickAddMod.PointToRedemptionDLLs()
    l_objSafeConItm = Redemption.RedemptionLoader.new_SafeContactItem()
    l_objSafeConItm.item = l_objContact
    l_objAppointment.recipients.add(l_objSafeConItm.EMail1Address)
End Sub

End Class
