' Handles the email actions for a record held in a clsSW: composing a new message to an address
' taken from the record or a linked contact or associate, and deleting, forwarding, replying to or
' replying to all on a message selected through MapiMess. Forward and both replies append a
' six-column row to the shared G_arrMailData table only when sending succeeds, and delete removes
' the matching row. Each of these three methods calls NextMailKey after AddRow, which the key
' calculation relies on. Any change to the table sets G_blnUseMailData and marks the record's
' "E-Mail" field as changed.
Imports CommonDBLayer
Imports ResultsFramework
Imports TorviLin
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6.Support

Partial Module SWResults

    ''' <summary>
    ''' Set to True by each method here that alters G_arrMailData; nothing here resets it.
    ''' </summary>
    Public G_blnUseMailData As Boolean

    ''' <summary>
    ''' The keyword picks the address source: "EMAIL2" and "IM" read record fields, the two command
    ''' keywords look the address up by linked ID, and anything else, including the default "EMAIL",
    ''' reads the "email" field. A contact or associate ID of zero or less cancels before any query
    ''' runs.
    ''' </summary>
    Private Sub MailCreate(ByRef r_objSW As clsSW, Optional v_strKeyword As String = "EMAIL", Optional useInternalForm As Boolean = False)

        Dim strSQL As String = ""
        Dim strEmailAddress As String = ""
        Dim objRS As Arrayset = Nothing

        Select Case v_strKeyword
            Case "EMAIL2"
                strEmailAddress = Trim(r_objSW.Fields("email2").Value)
            Case "IM"
                strEmailAddress = Trim(r_objSW.Fields("IMAddress").Value)
            Case "CMD_EMAIL_CONTACT"
                If r_objSW.Fields("ContactID").Value > 0 Then
                    strSQL = "SELECT Email FROM Results_Contacts WHERE ContactID = " & r_objSW.Fields("ContactID").Value
                Else
                    MsgBox("A Contact Record has not been specified -- Email has been cancelled.", MsgBoxStyle.Exclamation, "Contact Record Not Specified.")
                    Exit Sub
                End If
            Case "CMD_EMAIL_ASSOCIATE"
                If r_objSW.Fields("AssociateID").Value > 0 Then
                    strSQL = "SELECT Email FROM Results_ContactAssociates WHERE AssociateID = " & r_objSW.Fields("AssociateID").Value
                Else
                    MsgBox("An Associate Record has not been specified -- Email has been cancelled.", MsgBoxStyle.Exclamation, "Associate Record Not Specified.")
                    Exit Sub
                End If
            Case Else
                strEmailAddress = Trim(r_objSW.Fields("email").Value)
        End Select

        ' strSQL is only non-empty for the contact and associate keywords, so the other keywords
        ' skip the lookup.
        If Len(strSQL) > 0 Then

            If CommonDB.OpenArraySet(strSQL, objRS) Then

                If objRS.IsEmptySet Then
                    MsgBox("The specified record was not found!", MsgBoxStyle.Exclamation, "Linked Record is Missing")
                    Exit Sub
                Else
                    strEmailAddress = Trim(objRS.DefField("email").Value(-1))
                End If
            Else
                MsgBox("Could not connect to Linked Table!", MsgBoxStyle.Exclamation, "Could not connect to Table")
                Exit Sub
            End If
        End If

        If Len(strEmailAddress) > 0 Then

            Dim lngContactID As Integer
            Dim lngAssociateID As Integer

            ' If the record has no AssociateID field, the suppressed error leaves lngAssociateID
            ' at 0 rather than aborting the send.
            lngContactID = r_objSW.Fields("ContactID").Value
            On Error Resume Next
            lngAssociateID = r_objSW.Fields("AssociateID").Value
            On Error GoTo 0

            ' The internal form is used only when the caller asks for it and both configuration
            ' flags are "Y". Otherwise the activity prompt runs, followed by MAPI or MailTo.
            If useInternalForm = True AndAlso Sys.Configuration.UseResultsEMailForm = "Y" AndAlso Sys.Configuration.UseOutLook = "Y" Then

                ' If the "Code" field cannot be read, the error is ignored and strCode is left
                ' unset.
                On Error Resume Next
                Dim strCode As String = r_objSW.Fields("Code").value
                On Error GoTo 0

                Results.BringUpEMailForm(strEmailAddress, "", "", r_objSW.Fields("ContactID").Value, "",
                                         strCode, 0, Nothing, lngAssociateID, "", "", "", 0)
            Else


                If Sys.Configuration.AddActivityForEmail = "Y" Then
                    If MsgBox("Do you want to add an Activity record to reflect sending an email message?",
                              MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Add a Corresponding Activity Record") = MsgBoxResult.Yes Then

                        LoadActivityRecord("ADD_EMAIL_SENT", 0, Nothing, "", Nothing, r_objSW.Fields("ContactID").Value, "", "", 0, lngAssociateID, "", "", "", 0, "", 0, 0, 0, "", "", "", 0, "", "", "", "", -9999, "", "", 0, "", "")

                    End If
                End If

                If Sys.Configuration.UseOutLook = "Y" Then
                    MAPIHelper.SendMail(strEmailAddress, "", "", "", Nothing, False, "", "", "", "", Nothing, Nothing)
                Else
                    MailTo(MainForm.Handle, strEmailAddress)
                End If
            End If
        Else
            ' Also reached when a linked record exists but its email is blank, because the address
            ' is trimmed before this length check.
            MsgBox("Please enter an E-Mail before using this button.", MsgBoxStyle.Exclamation, "Missing Email Address")
        End If

    End Sub
    ''' <summary>
    ''' The record's "E-Mail" value does two jobs: it selects the MAPI message, and it is the key
    ''' matched against column 0 of G_arrMailData.
    ''' </summary>
    Private Sub MailDelete(ByRef r_objSW As clsSW)

        Dim i As Short

        If IsNothing(G_arrMailData) = False Then

            MapiMess.MsgIndex = r_objSW.Fields("E-Mail").Value
            If MsgBox("Delete this Mail Message?" & vbCr & vbCr & "Subject:  " & MapiMess.MsgSubject, MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Results Mail Message") = MsgBoxResult.Yes Then
                MapiMess.Delete()
                'remove row from array
                For i = 0 To UBound(G_arrMailData)
                    If G_arrMailData(i, 0) = r_objSW.Fields("E-Mail").Value Then Exit For
                Next i
                If i <= UBound(G_arrMailData) Then
                    G_arrMailData = RemoveRow(G_arrMailData, i)
                    G_blnUseMailData = True
                    r_objSW.Fields("E-Mail").Changed = True
                End If
            End If
        Else
            MsgBox("Nothing to delete!", MsgBoxStyle.Exclamation, "Mail Message")
        End If

    End Sub
    ''' <summary>
    ''' Returns one more than the largest key in column 0, starting from 0. With keys 3, 7 and 5
    ''' plus a new last row, it returns 8. With only the new row present, the loop bound is -1, so
    ''' it returns 0. This depends on AddRow having already appended the row being filled.
    ''' </summary>
    Private Function NextMailKey() As Integer

        Dim j As Integer
        Dim lngKey As Integer = 0

        ' The last row is the one just added, so it is skipped.
        For j = 0 To UBound(G_arrMailData) - 1
            If G_arrMailData(j, 0) >= lngKey Then lngKey = G_arrMailData(j, 0) + 1
        Next j
        Return lngKey

    End Function
    Private Sub MailForward(ByRef r_objSW As clsSW)

        Dim i As Integer
        Dim blnOK As Boolean
        Dim strText As String

        MapiMess.MsgIndex = r_objSW.Fields("E-Mail").Value
        ' The header and original body are read before Forward is called, so they come from the
        ' selected message. They are then written into the outgoing body.
        strText = EmailSupport.GetHeader(MapiMess) & MapiMess.MsgNoteText
        MapiMess.Forward()
        MapiMess.MsgNoteText = strText

        ' In MAPI mode, success means Send raised no error. Otherwise, success is whatever
        ' LoadMessage returns.
        If Sys.Configuration.MailMapi = "Y" Then
            On Error Resume Next
            MapiMess.Send(True)
            blnOK = (Err.Number = 0)
            On Error GoTo 0
        Else
            blnOK = EmailSupport.LoadMessage(9, New EmailNewMessageForm)
        End If

        If blnOK Then

            ' Appends a six-column row. Column 0 gets a key one above the highest existing key, and
            ' MailDelete matches on that key.
            G_arrMailData = AddRow(G_arrMailData, 6)
            i = UBound(G_arrMailData)
            G_arrMailData(i, 0) = NextMailKey()
            ' Column layout: 1 is "A" when there are attachments, 2 is the sender, 3 is the short
            ' received date, 4 is the subject and 5 is the recipient. A blank display name falls
            ' back to the address.
            G_arrMailData(i, 1) = IIf(MapiMess.AttachmentCount > 0, "A", "")
            G_arrMailData(i, 2) = IIf(Len(Trim(MapiMess.MsgOrigDisplayName)) = 0, MapiMess.MsgOrigAddress, MapiMess.MsgOrigDisplayName)
            G_arrMailData(i, 5) = IIf(Len(Trim(MapiMess.RecipDisplayName)) = 0, MapiMess.RecipAddress, MapiMess.RecipDisplayName)
            G_arrMailData(i, 4) = MapiMess.MsgSubject
            G_arrMailData(i, 3) = VB6.Format(MapiMess.MsgDateReceived, "Short Date")

            ' Both flags are set only after a successful send, so a cancelled or failed send
            ' leaves the table untouched.
            G_blnUseMailData = True
            r_objSW.Fields("E-Mail").Changed = True
        End If

    End Sub
    Private Sub MailReply(ByRef r_objSW As clsSW)

        Dim i As Integer
        Dim blnOK As Boolean
        Dim strSender As String
        Dim strText As String

        MapiMess.MsgIndex = r_objSW.Fields("E-Mail").Value
        ' The original sender is captured before Reply and then assigned as the recipient display
        ' name, so the reply is addressed by that name.
        strSender = IIf(Len(Trim(MapiMess.MsgOrigDisplayName)) = 0, MapiMess.MsgOrigAddress, MapiMess.MsgOrigDisplayName)
        ' The quoted header and body are read before Reply, as in MailForward.
        strText = EmailSupport.GetHeader(MapiMess) & MapiMess.MsgNoteText
        MapiMess.Reply()
        MapiMess.RecipDisplayName = strSender
        MapiMess.MsgNoteText = strText

        ' The same success rule applies as in MailForward: no error from Send in MAPI mode,
        ' otherwise the LoadMessage result.
        If Sys.Configuration.MailMapi = "Y" Then
            On Error Resume Next
            MapiMess.Send(True)
            blnOK = (Err.Number = 0)
            On Error GoTo 0
        Else
            blnOK = EmailSupport.LoadMessage(9, New EmailNewMessageForm)
        End If

        If blnOK Then

            ' Appends a row in the same layout as MailForward, with its key from NextMailKey.
            G_arrMailData = AddRow(G_arrMailData, 6)
            i = UBound(G_arrMailData)
            G_arrMailData(i, 0) = NextMailKey()
            G_arrMailData(i, 1) = IIf(MapiMess.AttachmentCount > 0, "A", "")
            G_arrMailData(i, 2) = IIf(Len(Trim(MapiMess.MsgOrigDisplayName)) = 0, MapiMess.MsgOrigAddress, MapiMess.MsgOrigDisplayName)
            G_arrMailData(i, 5) = IIf(Len(Trim(MapiMess.RecipDisplayName)) = 0, MapiMess.RecipAddress, MapiMess.RecipDisplayName)
            G_arrMailData(i, 4) = MapiMess.MsgSubject
            G_arrMailData(i, 3) = VB6.Format(MapiMess.MsgDateReceived, "Short Date")

            G_blnUseMailData = True
            r_objSW.Fields("E-Mail").Changed = True
        End If

    End Sub
    ''' <summary>
    ''' Matches MailReply step for step, except that it calls ReplyAll, so the sender is still set
    ''' as the recipient display name.
    ''' </summary>
    Private Sub MailReplyToAll(ByRef r_objSW As clsSW)

        Dim i As Integer
        Dim blnOK As Boolean
        Dim strSender As String
        Dim strText As String

        MapiMess.MsgIndex = r_objSW.Fields("E-Mail").Value
        strSender = IIf(Len(Trim(MapiMess.MsgOrigDisplayName)) = 0, MapiMess.MsgOrigAddress, MapiMess.MsgOrigDisplayName)
        strText = EmailSupport.GetHeader(MapiMess) & MapiMess.MsgNoteText
        MapiMess.ReplyAll()
        MapiMess.RecipDisplayName = strSender
        MapiMess.MsgNoteText = strText

        If Sys.Configuration.MailMapi = "Y" Then
            On Error Resume Next
            MapiMess.Send(True)
            blnOK = (Err.Number = 0)
            On Error GoTo 0
        Else
            blnOK = EmailSupport.LoadMessage(9, New EmailNewMessageForm)
        End If

        If blnOK Then

            ' Appends a row in the same layout as MailForward, and then sets the same change
            ' flags.
            G_arrMailData = AddRow(G_arrMailData, 6)
            i = UBound(G_arrMailData)
            G_arrMailData(i, 0) = NextMailKey()
            G_arrMailData(i, 1) = IIf(MapiMess.AttachmentCount > 0, "A", "")
            G_arrMailData(i, 2) = IIf(Len(Trim(MapiMess.MsgOrigDisplayName)) = 0, MapiMess.MsgOrigAddress, MapiMess.MsgOrigDisplayName)
            G_arrMailData(i, 5) = IIf(Len(Trim(MapiMess.RecipDisplayName)) = 0, MapiMess.RecipAddress, MapiMess.RecipDisplayName)
            G_arrMailData(i, 4) = MapiMess.MsgSubject
            G_arrMailData(i, 3) = VB6.Format(MapiMess.MsgDateReceived, "Short Date")

            G_blnUseMailData = True
            r_objSW.Fields("E-Mail").Changed = True
        End If

    End Sub
End Module
