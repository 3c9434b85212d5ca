Partial Module SWResults

    ''' <summary>
    ''' The table number a site uses in place of a standard one: SetCustomVariables moves some
    ''' standard screens (27 contacts, 76 projects, 95 quotes, 91 activity services, 32 documents,
    ''' 161 payments, 31 contact associates) to the site's own numbers. Any other number is kept.
    ''' </summary>
    Public Function SwapTableNumbers(ByVal v_lngTableNumber As Integer) As Integer
        Select Case v_lngTableNumber
            Case 27 : Return G_con_intTableContacts
            Case 76 : Return G_con_intTableProjects
            Case 95 : Return G_con_intTableQuotes
            Case 91 : Return G_con_intTableActivityServices
            Case 32 : Return G_con_intTableDocuments
            Case 161 : Return G_con_intTablePayments
            Case 31 : Return G_con_intTableContactAssociates
            Case Else : Return v_lngTableNumber
        End Select
    End Function

    ''' <summary>
    ''' The one-line description of a linked record that the activity screens and notifications show,
    ''' e.g. LookupLabelInfo("CONTACT", "NAME_ADDRESS_PHONE", 12) = "Acme Ltd, 1 High St, Leeds, LS1 1AA, 0113 555".
    ''' An unknown type or record gives "".
    ''' </summary>
    Public Function LookupLabelInfo(ByVal v_strType As String, ByVal v_strFormat As String, ByVal v_varKey As Object) As String
        Dim strSQL As String
        Dim strColumns As String = "DisplayName"
        If InStr(v_strFormat, "ADDRESS") > 0 Then strColumns &= ", AddressLine1, City, State, ZipCode"
        If InStr(v_strFormat, "PHONE") > 0 Then strColumns &= ", AllPhoneNumbers"
        If InStr(v_strFormat, "EMAIL") > 0 Then strColumns &= ", Email"
        Select Case UCase(v_strType)
            Case "CONTACT", "CONTACT_FENMEDOR"
                strSQL = "SELECT " & strColumns & " FROM Results_Contacts WHERE ContactID = " & Val(SWUtilities.NumericCheck(v_varKey))
            Case "ASSOCIATE"
                strSQL = "SELECT " & strColumns & " FROM Results_ContactAssociates WHERE AssociateID = " & Val(SWUtilities.NumericCheck(v_varKey))
            Case "ATTACHMENT"
                strSQL = "SELECT Description FROM Results_Documents WHERE DocumentID = " & Val(SWUtilities.NumericCheck(v_varKey))
            Case "PROJECT"
                strSQL = "SELECT Code, ProjectName FROM Results_Projects WHERE Code = '" & SWUtilities.ApostropheConvert(CStr(v_varKey)) & "'"
            Case Else
                Return ""
        End Select
        Dim ars As CommonDBLayer.Arrayset = Nothing
        If Not Program.CommonDB.OpenArraySet(strSQL, ars) OrElse ars Is Nothing OrElse ars.IsEmptySet Then Return ""
        Dim parts As New List(Of String)
        For Each strColumn As String In Split(Mid(strSQL, 8, InStr(strSQL, " FROM ") - 8), ", ")
            If Len(Trim(CStr(ars.Fields(strColumn).Value & ""))) > 0 Then parts.Add(Trim(CStr(ars.Fields(strColumn).Value)))
        Next
        Return String.Join(", ", parts)
    End Function

    ''' <summary>
    ''' Lets the user pick a project from the projects list (only the active ones when
    ''' v_blnExcludeCompleted is set, only the contact's own when a contact is given) and returns its
    ''' code, or "" when none was picked.
    ''' </summary>
    Public Function SelectProjectCode(ByVal v_lngContactID As Integer, ByVal v_blnExcludeCompleted As Boolean) As String
        Dim v_clsSW As New TorviLin.clsSW
        Dim strWhere As String = MainWhereSQL(IIf(v_blnExcludeCompleted, MainWhereType.ActiveProjectsOrdersContracts, MainWhereType.AllProjectsOrdersContracts))
        If v_lngContactID > 0 Then strWhere = DBHelper.GetCombinedPhrase(strWhere, "Results_Projects.ContactID = " & v_lngContactID)
        Dim strCode As String = ""
        SelectLinkedRecord(-987, v_clsSW, G_con_intTableProjects, "CMD_LINK_PROJECT", "Results_Projects", False, strWhere, 0, strCode)
        Return strCode
    End Function

    ''' <summary>
    ''' Opens the mail-merge letters for the chosen records of a data centre (its table number, table,
    ''' key column and the selected keys) as a tab of the main window. The last argument is unused.
    ''' </summary>
    Public Sub LoadLetters(ByVal v_intTableNumber As Integer, ByVal v_strTableName As String, ByVal v_strFieldName As String, ByVal v_strIDs() As String, ByVal v_strUnused As String)
        Dim frmLetters As New LettersForm(v_intTableNumber) With {
            .TableNumber = v_intTableNumber,
            .TableName = v_strTableName,
            .FieldName = v_strFieldName,
            .IDs = v_strIDs}
        frmLetters.MdiParent = Program.MainForm
        frmLetters.Show()
        Program.MainForm.AddToTabbedView(frmLetters)
    End Sub

    ''' <summary>
    ''' The table filter that a record screen starts with: the user's record restrictions for the table.
    ''' </summary>
    Public Function SetInitialWhereClause(ByVal v_lngTableNumber As Integer) As String
        Return GetRecordRestrictions(v_lngTableNumber)
    End Function

    ''' <summary>
    ''' Opens the users' security screen (table 2, SecUsers, to which the user rules are keyed); v_blnUserOnly opens it on the current
    ''' user's own record.
    ''' </summary>
    Public Sub SecurityUsers(ByVal v_blnUserOnly As Boolean)
        AddEditRecord(Program.MainForm, 2, "Users Maintenance", True, IIf(v_blnUserOnly, Program.Security.UserNbr, ""))
    End Sub

    ''' <summary>
    ''' A new associate made from its contact (NewAssociateFromContact) starts with the contact's
    ''' company, address and work phone, for the fields the associate screen has.
    ''' </summary>
    Public Sub FillAssociateObjectFromContact(ByRef r_objSW As clsSW)
        Dim arsContact As CommonDBLayer.Arrayset = Nothing
        Dim strColumns() As String = {"CompanyName", "AddressLine1", "AddressLine2", "City", "State", "ZipCode", "Country", "PhoneWork", "PhoneFax", "WebSite"}
        If Not Program.CommonDB.OpenArraySet("SELECT " & String.Join(", ", strColumns) & " FROM Results_Contacts WHERE ContactID = " & Val(SWUtilities.NumericCheck(r_objSW.Fields("ContactID").Value)), arsContact) OrElse arsContact.IsEmptySet Then Exit Sub
        For Each strColumn As String In strColumns
            If r_objSW.Fields.Contains(strColumn) Then
                r_objSW.Fields(strColumn).Value = arsContact.Fields(strColumn).Value
                r_objSW.Fields(strColumn).Changed = True
            End If
        Next
    End Sub

    ''' <summary>
    ''' Asks whether deleting a recurring activity removes the whole series. Returns False when the
    ''' user cancels; for "all members" the other occurrences and the recurrence are deleted here and
    ''' the screen deletes this one.
    ''' </summary>
    Public Function RecurrenceDelete(ByVal v_lngActivityID As Integer) As Boolean
        Dim arsActivity As CommonDBLayer.Arrayset = Nothing
        If Not Program.CommonDB.OpenArraySet("SELECT RecurrenceID FROM Results_Activities WHERE ActivityID = " & v_lngActivityID, arsActivity) OrElse arsActivity.IsEmptySet Then Return True
        Dim lngRecurrenceID As Integer = CInt(SWUtilities.NumericCheck(arsActivity.Fields("RecurrenceID").Value))
        If lngRecurrenceID <= 0 Then Return True
        Select Case RecurrencePrompt(v_lngActivityID, False)
            Case 1
                Program.CommonDB.ExecuteSQL("DELETE FROM Results_Activities WHERE RecurrenceID = " & lngRecurrenceID & " AND ActivityID <> " & v_lngActivityID)
                Program.CommonDB.ExecuteSQL("DELETE FROM Results_Recurrences WHERE RecurrenceID = " & lngRecurrenceID)
                Return True
            Case 0
                Return True
            Case Else
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Tells the user an activity is assigned to by e-mail that another user created or changed it.
    ''' Nothing is sent when the setting CFG_Activity_OtherUser_Mail is 2 or the activity is the
    ''' current user's own, unless the notification is forced (v_blnNotForced False). Returns True
    ''' when a message was sent.
    ''' </summary>
    Public Function ActivityNotification(ByVal v_lngActivityID As Integer, ByVal v_blnIsNew As Boolean, Optional ByVal v_blnNotForced As Boolean = True) As Boolean
        Dim arsActivity As CommonDBLayer.Arrayset = Nothing
        Dim arsUser As CommonDBLayer.Arrayset = Nothing
        If Program.Sys("CFG_Activity_OtherUser_Mail") = "2" AndAlso v_blnNotForced Then Return False
        If Not Program.CommonDB.OpenArraySet("SELECT ActivityType, AssignedTo, StartDateTime, EndDateTime, Description, ContactID, AssociateID, DocumentID, CategoryCode, BillableActivity, BillQuantity, ProductCode, Notes, Priority, Completed, Location, ActivityStatus " &
                                             "FROM Results_Activities WHERE ActivityID = " & v_lngActivityID, arsActivity) OrElse arsActivity.IsEmptySet Then Return False
        With arsActivity
            If UCase(Trim(.Fields("AssignedTo").Value & "")) = UCase(Trim(Program.Security.ProperUserID)) AndAlso v_blnNotForced Then Return False
            If Not Program.CommonDB.OpenArraySet("SELECT EmailAddress FROM SecUsers WHERE UserID = " & WinAPIUtilities.SQLString(.Fields("AssignedTo").Value & ""), arsUser) OrElse arsUser.IsEmptySet Then Return False
            Dim strAddress As String = Trim(arsUser.Fields("EmailAddress").Value & "")
            If strAddress = "" Then Return False
            Dim strSubject As String = Program.Security.FirstName & " " & Program.Security.LastName & " (" & Program.Security.ProperUserID & ") has " &
                IIf(v_blnIsNew, "Created a New Results Activity that is assigned to you", "Updated a Results Activity that was assigned to you")
            Dim strMessage As String = strSubject & vbCrLf & vbCrLf &
                "ActivityID: " & v_lngActivityID & "    Activity Type: " & .Fields("ActivityType").Value & "     Priority: " & .Fields("Priority").Value & "    Completed: " & .Fields("Completed").Value & vbCrLf &
                "Subject: " & .Fields("Description").Value & vbCrLf &
                "Starts: " & Format(.Fields("StartDateTime").Value, "Long Date") & " " & Format(.Fields("StartDateTime").Value, "Medium Time") &
                "     Ends: " & Format(.Fields("EndDateTime").Value, "Long Date") & " " & Format(.Fields("EndDateTime").Value, "Medium Time") & vbCrLf &
                "Location: " & .Fields("Location").Value & "      Activity Status: " & .Fields("ActivityStatus").Value
            If Val(.Fields("ContactID").Value & "") > 0 Then strMessage &= vbCrLf & "Contact: " & LookupLabelInfo("CONTACT", "NAME_ADDRESS_PHONE_EMAIL", .Fields("ContactID").Value)
            If Val(.Fields("AssociateID").Value & "") > 0 Then strMessage &= vbCrLf & "Associate: " & LookupLabelInfo("ASSOCIATE", "NAME_ADDRESS_PHONE_EMAIL", .Fields("AssociateID").Value)
            If Val(.Fields("DocumentID").Value & "") > 0 Then strMessage &= vbCrLf & "Attachment: " & LookupLabelInfo("ATTACHMENT", "ATTACHMENT_DESC", .Fields("DocumentID").Value)
            If Len(.Fields("CategoryCode").Value & "") > 0 Then strMessage &= vbCrLf & "Project " & LookupLabelInfo("PROJECT", "PROJECT_INFO", .Fields("CategoryCode").Value)
            If .Fields("BillableActivity").Value & "" = "Y" Then strMessage &= vbCrLf & "Billable Hrs/Qty: " & .Fields("BillQuantity").Value & "    Bill: " & .Fields("ProductCode").Value
            If Len(.Fields("Notes").Value & "") > 0 Then strMessage &= vbCrLf & "Notes: " & .Fields("Notes").Value
            Return MAPIHelper.SendMail(strAddress, strSubject, strMessage, "", Nothing, True)
        End With
    End Function

    ''' <summary>
    ''' The save follow-up of a payment written by the QuickBooks import: its record lacks the screen's
    ''' old-value and stock fields, so they are added (no old product, no stock tracking) before the
    ''' payment's usual follow-up runs.
    ''' </summary>
    Public Sub QBISavePayments(ByRef r_objSW As clsSW, ByVal v_strActivity As String)
        If Not r_objSW.Fields.Contains("Str_OldProductCode") Then QBIGlobals.AddSWField(r_objSW, "", "Str_OldProductCode")
        If Not r_objSW.Fields.Contains("Str_TrackQty") Then QBIGlobals.AddSWField(r_objSW, "N", "Str_TrackQty")
        SavePayments(r_objSW, v_strActivity)
    End Sub

End Module
