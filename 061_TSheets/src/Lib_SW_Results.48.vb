' Supplies helper routines for activity records on ScreenWizard results screens: map links for
' addresses, automatic events fired when an activity is completed, tax percentages, copying
' activity changes onto the linked project, and an email notification for the assignee. Most
' routines take the shared Sys object and query or write through Sys.objCommonDB using SQL text
' built by concatenation. CheckAutoActivity and UpdateProjectFromActivityData compare incoming
' screen values with the stored Results_Activities row, so running them after that row is saved
' changes what they detect. ExecuteAutoEvent turns each detail row of an event into a new activity
' through AddActivity.
Imports System
Imports CommonDBLayer.CommonDB
Imports System.Web.HttpServerUtility
Imports ScreenWizard.clsSWControl
Imports CommonDBLayer
Imports System.Web.UI.WebControls
Imports System.Web
Imports System.Web.UI
Imports ScreenWizard
Imports System.Collections.Generic
Imports System.Linq
Imports BelnoRen.Core
Imports Newtonsoft.Json
Imports BelnoRen.Rest.v2
Imports BelnoRen.Rest.v2.Request
Imports Telerik.Web.UI
Imports Telerik


Partial Public Module Lib_SW_Results

    ''' <summary>
    ''' Builds a javascript: string for a link or click handler rather than a plain URL. With
    ''' FROM_CONTACT the address comes from the current screen record; otherwise it is read from the
    ''' contact or associate row whose ID is on the screen. Every failure path returns an alert
    ''' script instead of raising.
    ''' </summary>
    Private Function MapAddress(ByRef sys As CommonSystem.clsSystem, ByRef R_objSW As ScreenWizard.clsSW, ByVal V_strKeyword As String) As String

        ' Returns a javascript mapping command

        Dim rsAddress As CommonDBLayer.Arrayset
        Dim strAddress As String
        Dim strSQL As String

        Dim addressLine1 As String
        Dim city As String
        Dim state As String
        Dim zipCode As String

        ' The default stays in place when the lookup query runs but finds no row, so callers
        ' always get runnable script.
        MapAddress = "javascript:alert('Error retrieving address information.')" ' default error message

        strSQL = ""
        rsAddress = New CommonDBLayer.Arrayset
        strAddress = ""

        addressLine1 = ""
        city = ""
        state = ""
        zipCode = ""


        If V_strKeyword = "FROM_CONTACT" Then
            ' Get the values from the contact

            addressLine1 = Replace(R_objSW.DefField("AddressLine1").Value, " ", "+")
            city = R_objSW.DefField("City").Value
            state = R_objSW.DefField("State").Value
            zipCode = R_objSW.DefField("zipCode").Value

            ' The whole address is URL-encoded as one value. For example, AddressLine1 "X", City
            ' "Y", State "Z", zipCode "1" gives "X,Y,Z 1", encoded as "X%2cY%2cZ+1".
            MapAddress = "javascript:window.open('http://maps.google.com/maps?saddr=" & HttpUtility.UrlEncode(R_objSW.DefField("AddressLine1").Value & "," & city & "," & state & " " & zipCode) & "');"
        Else

            ' Only these two keywords set a query. Each one selects from a different table by a
            ' different key field.
            Select Case V_strKeyword
                Case = "FROM_ACTIVITY_CONTACT"
                    strSQL = "SELECT AddressLine1, AddressLine2, City, State, ZipCode, Country FROM Results_Contacts WHERE ContactID = '" & sqlEncode(R_objSW.DefField("ContactID").Value) & "'"
                Case = "FROM_ACTIVITY_ASSOCIATE"
                    strSQL = "SELECT AddressLine1, AddressLine2, City, State, ZipCode, Country FROM Results_ContactAssociates WHERE AssociateID = '" & sqlEncode(R_objSW.DefField("AssociateID").Value) & "'"
            End Select

            If sys.objCommonDB.OpenArraySet(strSQL, rsAddress) Then
                If Not rsAddress.IsEmptySet() Then

                    addressLine1 = Replace(rsAddress.DefField("AddressLine1").Value(-1), " ", "+")
                    city = rsAddress.DefField("City").Value(-1)
                    state = rsAddress.DefField("State").Value(-1)
                    zipCode = rsAddress.DefField("zipCode").Value(-1)

                    ' Unlike the FROM_CONTACT branch, this one adds AddressLine2 after
                    ' AddressLine1, separated by a space.
                    MapAddress = "javascript:window.open('http://maps.google.com/maps?saddr=" & HttpUtility.UrlEncode(rsAddress.DefField("AddressLine1").Value(-1).ToString & " " & rsAddress.DefField("AddressLine2").Value(-1).ToString & "," & city & "," & state & " " & zipCode) & "');"
                End If
            Else
                ' The alert wording depends on the keyword. Any keyword other than
                ' FROM_ACTIVITY_CONTACT is reported as an associate.
                MapAddress = "javascript:alert('Linked address not found for " & IIf(V_strKeyword = "FROM_ACTIVITY_CONTACT", "contact", "associate") & ".')"
                Exit Function
            End If
            rsAddress.CloseArraySet()
        End If


    End Function


    ''' <summary>
    ''' Fires the automatic event linked to an activity type, but only when the activity is marked
    ''' completed. It fires on a change to completed, not on every save.
    ''' </summary>
    Private Sub CheckAutoActivity(ByRef Sys As CommonSystem.clsSystem, ByVal v_lngActivityID As Long, ByVal v_strActivityType As String,
                                  ByVal v_blnCompleted As Boolean, ByVal v_lngContactID As Long, ByVal v_strNotes As String, Optional v_strProjectCode As String = "")

        ' Check for a possible Automatic Event to trigger

        Dim strSQL As String
        Dim rsEvent As Arrayset
        Dim rsStatus As Arrayset

        strSQL = ""
        rsStatus = New Arrayset
        rsEvent = New Arrayset

        ' Activities that are not completed, or have a blank type, never trigger anything.
        If Not v_blnCompleted Or Len(Trim(v_strActivityType)) = 0 Then Exit Sub

        strSQL = "SELECT EventID, DocumentID FROM Lookup_ActivityTypes WHERE Code = '" & sqlEncode(v_strActivityType) & "'"
        If Sys.objCommonDB.OpenArraySet(strSQL, rsEvent) Then
            If Not rsEvent.IsEmptySet() Then
                ' An EventID of 0 means the type has no event attached.
                If rsEvent.DefField("EventID").Value(-1) = 0 Then Exit Sub
            Else
                Exit Sub
            End If
        Else
            Exit Sub
        End If


        ' The stored row shows whether the completion is new. A stored value other than "Y", or no
        ' row at all, means this save is the change to completed. If the row was already saved
        ' with "Y", no event fires.
        strSQL = "SELECT Completed FROM Results_Activities WHERE ActivityID = " & v_lngActivityID
        If Sys.objCommonDB.OpenArraySet(strSQL, rsStatus) Then

            If Not rsStatus.IsEmptySet() Then
                ' Update record
                If (rsStatus.DefField("Completed").Value(-1) <> "Y") Then
                    ' QuickAdd is passed as False, so ExecuteAutoEvent also sets the "Process has
                    ' been triggered" message.
                    Call ExecuteAutoEvent(Sys, rsEvent.DefField("EventID").Value(-1), v_lngContactID, False, v_strNotes, rsEvent.DefField("DocumentID").Value(-1), v_lngActivityID, v_strProjectCode)
                End If
            Else
                ' New record
                Call ExecuteAutoEvent(Sys, rsEvent.DefField("EventID").Value(-1), v_lngContactID, False, v_strNotes, rsEvent.DefField("DocumentID").Value(-1), v_lngActivityID, v_strProjectCode)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Creates one activity for each detail row of the event, in PrintSequence order. Each activity
    ''' is linked back to the event, the triggering activity, the contact, the document and the
    ''' project code.
    ''' </summary>
    Private Sub ExecuteAutoEvent(ByRef Sys As CommonSystem.clsSystem, ByVal v_lngEventID As Long, ByVal v_lngContactID As Long, ByVal v_blnQuickAdd As Boolean,
                        ByVal v_strNotes As String, Optional ByVal v_lngDocumentID As Long = 0, Optional ByVal v_lngActivityID As Long = 0, Optional ByVal v_strProjectCode As String = "")

        Dim strSQL As String
        Dim rsEvent As Arrayset

        strSQL = ""
        rsEvent = New Arrayset

        strSQL = "SELECT RED.EventsDetailID, RE.EventName, RED.EventsDetailType, RED.ActivityType, RED.DaysFromTrigger, RED.DefaultPriority, " &
                 "RED.DefaultDescription, RED.DefaultAssignedTo, RED.DefaultNotes " &
                 "FROM Results_EventsDetail RED INNER JOIN Results_Events RE ON RE.EventID = RED.EventID " &
                 "WHERE RED.EventID = " & v_lngEventID & " " &
                 "ORDER BY RED.PrintSequence"

        If Sys.objCommonDB.OpenArraySet(strSQL, rsEvent) Then

            If Not rsEvent.IsEmptySet() Then

                rsEvent.MoveFirst()
                While Not rsEvent.EOF
                    ' The due date is today plus DaysFromTrigger days, so a value of 3 gives three
                    ' days after today. Blank defaults are passed as empty strings, and NULL notes
                    ' become "". The "AUTOEVENT" marker and the IDs tie the new activity to its
                    ' source.
                    Call AddActivity(Sys, rsEvent.DefField("ActivityType").Value(-1),
                                           0, "", IIf(Len(Trim(rsEvent.Fields("DefaultAssignedTo").Value)) > 0, rsEvent.Fields("DefaultAssignedTo").Value, ""),
                                           DateAdd("d", rsEvent.DefField("DaysFromTrigger").Value(-1), (Now.Date)), v_lngContactID,
                                           IIf(Len(Trim(rsEvent.Fields("DefaultDescription").Value)) > 0, rsEvent.Fields("DefaultDescription").Value, ""),
                                           IIf(IsDBNull(rsEvent.Fields("DefaultNotes").Value), "", rsEvent.Fields("DefaultNotes").Value), 0, 0, "", v_strProjectCode, "", v_lngDocumentID, "AUTOEVENT", v_lngEventID, v_lngActivityID, 0, "", False, "", "", 0, False, IIf(Len(Trim(rsEvent.Fields("DefaultPriority").Value)) > 0, rsEvent.Fields("DefaultPriority").Value, ""))
                    rsEvent.MoveNext()
                End While
                ' The cursor goes back to the first row to read EventName. The join filters on one
                ' EventID, so every row carries the same event name.
                rsEvent.MoveFirst()

                If Not v_blnQuickAdd Then
                    ' The message is placed in Sys.m_strErrors for the caller to show. Quick-add
                    ' callers suppress it.
                    Sys.m_strErrors = "The '" & rsEvent.Fields("EventName").Value & "' Process has been triggered!"
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Returns the tax rate for a code as a fraction. The rate column is chosen by prefix,
    ''' SalesTaxRate or PurchTaxRate. A stored 20 returns 0.2.
    ''' </summary>
    Public Function GetVATPct(ByRef Sys As CommonSystem.clsSystem, ByVal v_blnSales As Boolean, ByVal v_strVATCode As String) As Double
        Dim strSQL As String
        Dim rec As Object = Nothing
        Dim r_dblVATPct As Double
        Dim strRateType As String

        If v_blnSales Then strRateType = "Sales" Else strRateType = "Purch"

        strSQL = "Select " & strRateType & "TaxRate from Lookup_Vat where VATCode = '" & Utility.ApConv(v_strVATCode) & "'"
        ' A failed query or a missing row yields 0. Val also turns a non-numeric value into 0.
        If Sys.objCommonDB.OpenSQL(strSQL, rec, Nothing, False) Then
            If Not IsNothing(rec) Then
                r_dblVATPct = Val(rec(0, 0)) / 100
            Else
                r_dblVATPct = 0

            End If
        Else
            r_dblVATPct = 0
        End If

        Return r_dblVATPct
    End Function

    ''' <summary>
    ''' Copies the effects of an activity edit onto its project, found by matching CategoryCode to
    ''' Results_Projects.Code. It adds a dated log line to the project notes when the activity notes
    ''' change, and moves the project stage when the activity is newly completed.
    ''' </summary>
    Private Sub UpdateProjectFromActivityData(ByVal Sys As CommonSystem.clsSystem, R_objSW As ScreenWizard.clsSW, ByVal strActivity As String)

        'get List of Update Actions
        Dim sbUpdateActions As String = " SELECT RA.Notes as ActivityNotes, RP.Notes as ProjectNotes, " &
                                             " RA.Completed, AT.UpdateProjectStageTo, RP.ProjectStage " &
                                             " FROM Results_Activities RA " &
                                             " LEFT OUTER JOIN Results_Projects RP ON RA.CategoryCode = RP.Code " &
                                             " LEFT OUTER JOIN Lookup_ActivityTypes AT ON RA.ActivityType = AT.Code " &
                                             " WHERE ActivityID = '" & sqlEncode(R_objSW.DefField("activityID").Value) & "'"

        Dim rsUpdateActions As New CommonDBLayer.Arrayset

        Dim blnNotesChanged As Boolean = False
        Dim strNewNotes As String = String.Empty
        Dim blnUpdateProjStatus As Boolean = False

        Dim strNotes As String
        Dim strUpdateProjStatement As String

        ' Both LEFT JOINs keep the activity row even when there is no project or activity type.
        ' Those columns then come back empty.
        If Sys.objCommonDB.OpenArraySet(sbUpdateActions.ToString(), rsUpdateActions) AndAlso Not rsUpdateActions.IsEmptySet Then

            'if notes are different, update the notes.
            If Not Object.Equals(R_objSW.DefField("Notes").Value, rsUpdateActions.DefField("ActivityNotes").Value(-1)) Then
                blnNotesChanged = True
            End If

            'if activity switches to completed, update the project stage
            If R_objSW.DefField("Completed").Value.ToString.ToUpper = "Y" AndAlso
               Not String.Equals(rsUpdateActions.DefField("Completed").Value(-1), R_objSW.DefField("Completed").Value, StringComparison.CurrentCultureIgnoreCase) Then

                ' The stage changes only when the activity type names a target stage and the
                ' project is not already at that stage.
                If Not String.IsNullOrEmpty(rsUpdateActions.DefField("UpdateProjectStageTo").Value(-1)) AndAlso
                   Not Object.Equals(rsUpdateActions.DefField("UpdateProjectStageTo").Value(-1), rsUpdateActions.DefField("ProjectStage").Value(-1)) Then
                    blnUpdateProjStatus = True
                End If

            End If
        Else
            'if the activity is not found and it has notes then update project notes
            If Not String.IsNullOrEmpty(R_objSW.DefField("Notes").Value) AndAlso
               Sys.objCommonDB.OpenArraySet("SELECT Notes as ProjectNotes FROM Results_Projects WHERE Code = '" & sqlEncode(CStr(R_objSW.DefField("CategoryCode").Value)) & "'", rsUpdateActions) AndAlso
               Not rsUpdateActions.IsEmptySet Then
                ' This branch also runs when the query fails. In that case rsUpdateActions holds
                ' only ProjectNotes. blnUpdateProjStatus stays False here, so UpdateProjectStageTo
                ' is never read from this result.
                blnNotesChanged = True
            End If
        End If

        If blnNotesChanged Then
            ' Builds a header with the date, time, user and activity ID, then a blank line, then
            ' the existing project notes. New entries therefore stack at the top, and the
            ' activity's note text itself is not copied.
            strNewNotes = DateTime.Now.ToString("MM/dd/yyyy") & " " & DateTime.Now.ToString("hh:mm tt") & " (" & R_objSW.DefField("UpdatedBy").Value & ") - The Notes field was updated for Activity ID# " & R_objSW.DefField("activityID").Value & _
                          vbCrLf & vbCrLf & rsUpdateActions.DefField("ProjectNotes").Value(-1)

            ' Each SET fragment ends with a comma so that fragments can be appended in any
            ' combination.
            strUpdateProjStatement = "Notes = '" & sqlEncode(strNewNotes) & "',"
        End If

        If blnUpdateProjStatus Then
            strUpdateProjStatement &= " ProjectStage = '" & sqlEncode(rsUpdateActions.DefField("UpdateProjectStageTo").Value(-1)) & "',"
        End If

        If blnNotesChanged OrElse blnUpdateProjStatus Then

            ' Substring removes the final trailing comma. For example, "Notes = '…', ProjectStage
            ' = 'B'," becomes "Notes = '…', ProjectStage = 'B'".
            strNotes = String.Format("UPDATE Results_Projects SET {0} WHERE Code = '" & sqlEncode(CStr(R_objSW.DefField("CategoryCode").Value)) & "'", strUpdateProjStatement.Substring(0, strUpdateProjStatement.Length - 1))

            'update project with the new notes
            Sys.objCommonDB.ExecuteSQL(strNotes)
        End If


    End Sub

    ''' <summary>
    ''' Fills message with the assignee as recipient, plus a subject and body describing the
    ''' activity. It returns True only when the body was built.
    ''' </summary>
    Public Function ActivityNotification(ByVal Sys As CommonSystem.clsSystem, ByVal apptID As Integer, ByVal isNew As Boolean, ByRef message As System.Net.Mail.MailMessage, Optional ByVal doNotForceNotification As Boolean = True) As Boolean
        Dim rsActivity As CommonDBLayer.Arrayset = Nothing
        Dim rsUserEmail As CommonDBLayer.Arrayset = Nothing
        Dim strMessage As String
        Dim strEmailAddress As String = String.Empty
        Dim strFullName As String
        Dim strSQL As String
        Dim strSubject As String
        ' VB has no string escapes, so this is a four-character marker (backslash, r, backslash,
        ' n). It is swapped for encoded line breaks after escaping.
        Dim strBR As String = "\r\n"
        Dim mailaddress As System.Net.Mail.MailAddress

        ' Setting "2" turns notifications off unless the caller forces one by passing
        ' doNotForceNotification = False.
        If Sys.Value("CFG_Activity_OtherUser_Mail") = "2" AndAlso doNotForceNotification Then
            Return False
        End If

        strSQL = "SELECT ActivityType, AssignedTo, StartDateTime, EndDateTime, DurationTotal, Description, ContactID, AssociateID, DocumentID, CategoryCode, BillableActivity, BillQuantity, ProductCode, Notes, Priority, Completed, Location, ActivityStatus " &
                 "FROM Results_Activities " &
                 "WHERE ActivityID = " & apptID

        If Not Sys.objCommonDB.OpenArraySet(strSQL, rsActivity) Then Return False

        If rsActivity.IsEmptySet() Then Return False

        ' Users are not notified about activities assigned to themselves unless forced. The
        ' comparison trims and ignores case.
        If UCase(Trim(rsActivity.Fields("assignedto").Value)) = UCase(Trim(Sys.objSecurity.ProperUserID)) AndAlso doNotForceNotification Then Return False
        strSQL = "SELECT EmailAddress, FullName FROM SecUsers WHERE UserID = '" & sqlEncode(rsActivity.Fields("assignedto").Value) & "'"

        If Sys.objCommonDB.OpenArraySet(strSQL, rsUserEmail) AndAlso Not rsUserEmail.IsEmptySet Then
            strEmailAddress = rsUserEmail.Fields("EmailAddress").Value
            If Not String.IsNullOrEmpty(strEmailAddress) Then
                ' A malformed address makes the MailAddress constructor throw. The error is
                ' swallowed, so the message is still built and True returned, possibly with no
                ' recipient.
                Try
                    mailaddress = New System.Net.Mail.MailAddress(strEmailAddress)
                    message.To.Add(mailaddress)
                Catch ex As Exception

                End Try
            End If
        End If

        strFullName = Sys.objSecurity.FirstName & " " & Sys.objSecurity.LastName

        If (isNew) Then
            ' The wording depends only on isNew. The sender shown is the current security user,
            ' not the assignee.
            strSubject = strFullName & " (" & Sys.objSecurity.ProperUserID & ") has Created a New Results Activity that is assigned to you"
        Else
            strSubject = strFullName & " (" & Sys.objSecurity.ProperUserID & ") has Updated a Results Activity that was assigned to you"

        End If

        'build notification message
        message.Subject = System.Uri.EscapeDataString(strSubject)
        strMessage = strSubject & strBR
        With rsActivity
            strMessage &= strBR &
                    "ActivityID: " & apptID & "    " &
                    "Activity Type: " & .Fields("ActivityType").Value & "     " &
                    "Priority: " & .Fields("Priority").Value & "    " &
                    "Completed: " & .Fields("Completed").Value
            strMessage &= strBR & "Subject: " & .Fields("Description").Value
            ' "Long Date" and "Medium Time" are VB named formats, so the output follows the
            ' current culture.
            strMessage &= strBR & "Starts: " & Format(.Fields("StartDateTime").Value, "Long Date") & _
                               " " & Format(.Fields("StartDateTime").Value, "Medium Time") & _
                               "     Ends: " & Format(.Fields("EndDateTime").Value, "Long Date") & _
                               " " & Format(.Fields("EndDateTime").Value, "Medium Time")

            strMessage &= strBR & "Location: " & .Fields("Location").Value & "      Activity Status: " & .Fields("ActivityStatus").Value

            ' Optional sections appear only when the linked ID is positive or the code or notes
            ' are non-empty. Each linked item is described through LookupLabelInfo.
            If .Fields("ContactID").Value > 0 Then
                strMessage &= strBR & "Contact: " & LookupLabelInfo(Sys, "CONTACT", "NAME_ADDRESS_PHONE_EMAIL", .Fields("ContactID").Value)
            End If

            If .Fields("AssociateID").Value > 0 Then
                strMessage &= strBR & "Associate: " & LookupLabelInfo(Sys, "ASSOCIATE", "NAME_ADDRESS_PHONE_EMAIL", .Fields("AssociateID").Value)
            End If

            If .Fields("DocumentID").Value > 0 Then
                strMessage &= strBR & "Attachment: " & LookupLabelInfo(Sys, "ATTACHMENT", "ATTACHMENT_DESC", .Fields("DocumentID").Value)
            End If

            If Len(.Fields("CategoryCode").Value) > 0 Then
                strMessage &= strBR & "Project " & LookupLabelInfo(Sys, "PROJECT", "PROJECT_INFO", .Fields("CategoryCode").Value)
            End If

            If .Fields("BillableActivity").Value = "Y" Then
                strMessage &= strBR & "Billable Hrs/Qty: " & .Fields("BillQuantity").Value & "    Bill: " & .Fields("ProductCode").Value
            End If

            If Len(.Fields("Notes").Value) > 0 Then
                strMessage &= strBR & "Notes: " & .Fields("Notes").Value
            End If

        End With


        ' The whole body is percent-encoded. Each escaped marker, "%5Cr%5Cn", is then replaced
        ' with "%0A%0D", so the lines stay separated in the encoded text.
        strMessage = System.Uri.EscapeDataString(strMessage)
        strMessage = strMessage.Replace(System.Uri.EscapeDataString(strBR), "%0A%0D")

        message.Body = strMessage
        Return True
    End Function

End Module
