' Composes and sends one email about a single activity, either a status report to the contact in
' ContactID or a status request to the contact in VendorID, chosen by the template name. The
' activity row is read first. The template then picks which contact's addresses to load, and fixed
' letter text is stitched together with the activity's fields into a subject and body. Everything
' is handed to MAPIHelper.SendMail in a single call at the end. Nothing is kept between calls, and
' each call runs its own queries.
Imports Microsoft.VisualBasic.Compatibility

Partial Module SWResults

#Region "Brinozo"

    ''' <summary>
    ''' v_strTemplate is compared case-sensitively against "StatusReport" and "Email". Any other
    ''' value still looks up the VendorID contact and still reaches SendMail, but with an empty
    ''' subject and body.
    ''' </summary>
    Public Sub Brinozo_Send_Email_from_SO(ByVal v_lngActivityID As Integer, ByVal v_strTemplate As String)
        Dim l_strSQL As String
        Dim l_rsActivities As CommonDBLayer.Arrayset = Nothing
        Dim l_rsCont As CommonDBLayer.Arrayset = Nothing

        Dim l_strSubject As String
        Dim l_strBody As String
        Dim l_strEmailTo As String
        Dim l_strStatusRep As String

        ' The activity ID is concatenated straight into the SQL text. The selected columns are the
        ' only ones read later through l_rsActivities.Fields.
        l_strSQL = "SELECT  ContactID, VendorID, VendRef, CustRef1, CustRef2, Description, SrvUser02, SrvUser04, SrvUser05, " & _
            "ExpiryDate, ProprietorID, NotifyOfService FROM Results_Activities WHERE ActivityID = " & v_lngActivityID


        ' If the activity query fails or returns no row, the sub returns before any contact lookup
        ' or send, so nothing is mailed.
        If Not CommonDB.OpenArraySet(l_strSQL, l_rsActivities) Then
            Exit Sub
        End If
        If (l_rsActivities.IsEmptySet) Then Exit Sub

        ' The template decides two things at once: which contact key is used for the address
        ' lookup, and whether NotifyOfService is carried through to the SendTo argument of
        ' SendMail.
        If v_strTemplate = "StatusReport" Then

            l_strStatusRep = NullB(l_rsActivities.Fields("NotifyOfService").Value)
            l_strSQL = "SELECT Email, Email2 FROM Results_Contacts WHERE ContactID = " & l_rsActivities.Fields("ContactID").Value
        Else
            l_strStatusRep = ""
            l_strSQL = "SELECT CompanyName, Email, Email2 FROM Results_Contacts WHERE ContactID = " & l_rsActivities.Fields("VendorID").Value
        End If
        ' A failed contact query aborts the send. An empty contact result does not abort it: the
        ' recipient string is left as "" and the mail is still passed on.
        If Not CommonDB.OpenArraySet(l_strSQL, l_rsCont) Then
            Exit Sub
        End If
        If l_rsCont.IsEmptySet Then
            l_strEmailTo = ""
        Else

            ' Both address columns are merged into one semicolon-separated list. For example,
            ' Email "a@x" and Email2 "b@x" give "a@x;b@x". If Email is empty, the result is just
            ' "b@x". If Email2 is empty, the result is just "a@x".
            l_strEmailTo = NullB(l_rsCont.Fields("Email").Value)
            If NullB(l_rsCont.Fields("Email2").Value) <> "" Then
                If l_strEmailTo = "" Then
                    l_strEmailTo = l_rsCont.Fields("Email2").Value
                Else
                    l_strEmailTo = l_strEmailTo & ";" & l_rsCont.Fields("Email2").Value
                End If
            End If
        End If


        ' Both strings start empty so that an unrecognised template still passes defined values to
        ' SendMail.
        l_strSubject = ""
        l_strBody = ""
        If v_strTemplate = "StatusReport" Then

            With l_rsActivities

                ' The subject joins ContactID, the activity ID in square brackets, and
                ' Description. For example, contact 12, activity 345 and "Renewal" give "Status
                ' Report: 12-[345]-Renewal".
                l_strSubject = "Status Report: " & .Fields("ContactID").Value & "-[" & v_lngActivityID & "]-" & .Fields("Description").Value

                ' Left keeps at most the first 254 characters, so a long Description cannot make
                ' the subject exceed that length. Shorter subjects are unchanged.
                l_strSubject = Left(l_strSubject, 254)

                l_strBody = "Date: " & VB6.Format(Now, "Long Date")
                l_strBody = l_strBody & vbCrLf

                ' The comma is added only when CustRef2 is not blank after trimming. "R1" and "R2"
                ' give "Your ref: R1, R2", while "R1" with a blank CustRef2 gives "Your ref: R1".
                l_strBody = l_strBody & vbCrLf & "Your ref: " & .Fields("CustRef1").Value & IIf(Len(Trim(NullB(.Fields("CustRef2").Value))) > 0, ", ", "") & .Fields("CustRef2").Value
                l_strBody = l_strBody & vbCrLf

                l_strBody = l_strBody & vbCrLf & "Dear Valued Customer,"
                l_strBody = l_strBody & vbCrLf

                l_strBody = l_strBody & vbCrLf & "Status Report: " & .Fields("ContactID").Value & "-" & v_lngActivityID & "-" & .Fields("Description").Value
                l_strBody = l_strBody & vbCrLf

                l_strBody = l_strBody & vbCrLf & "In reference to the above matter, we report as follows; (as per our information; Errors and Omissions excepted);"
                l_strBody = l_strBody & vbCrLf

                l_strBody = l_strBody & vbCrLf & "Status: " & .Fields("SrvUser02").Value
                l_strBody = l_strBody & vbCrLf & "Next Steps: " & .Fields("SrvUser04").Value
                l_strBody = l_strBody & vbCrLf & "Remarks: " & .Fields("SrvUser05").Value
                ' When IsEmptyDate reports the expiry as empty, "N/A" is shown. Otherwise the date
                ' is written in the long date format, matching the date line at the top of the
                ' body.
                l_strBody = l_strBody & vbCrLf & "Next Renewal Date: " & IIf(IsEmptyDate(.Fields("ExpiryDate").Value), "N/A", VB6.Format(.Fields("ExpiryDate").Value, "Long Date"))
                l_strBody = l_strBody & vbCrLf

                l_strBody = l_strBody & vbCrLf & "Renewal Remarks: Carefully take note of the renewal date in your diary. " & _
                    "The responsibility for ensuring that the renewal fee is paid on or before its due date remains " & _
                    "with the Intellectual Property Proprietor. For any query or assistance, kindly contact us in this regard."

                l_strBody = l_strBody & vbCrLf & "Other Important Remarks: Kindly take further note that if there is any " & _
                    "change in respect of the Intellectual Property, including the change in Proprietor’s name and address, " & _
                    "the Intellectual Property Proprietor should inform the Intellectual Property Office by filing the " & _
                    "required forms. Kindly further take note that legal protection of an Intellectual Property  may be " & _
                    "terminated ahead of time in respect of all or a part of goods/claims in connection with a non- use " & _
                    "of an Intellectual Property (in many countries, for Trademarks, it is 3 years from date of filing). " & _
                    "For any query or assistance, kindly contact us in this regard."

                l_strBody = l_strBody & vbCrLf

                l_strBody = l_strBody & vbCrLf & "We shall appreciate to receive your acknowledgement of this e-mail by return."
                l_strBody = l_strBody & vbCrLf & "Yours truly,"
                l_strBody = l_strBody & vbCrLf

                l_strBody = l_strBody & vbCrLf & "HARBOURLINE IP AGENTS"
                l_strBody = l_strBody & vbCrLf & "Mailing address: HARBOURLINE IP AGENTS, P. O. Box 100, Port Example, EXAMPLELAND"
                l_strBody = l_strBody & vbCrLf & "Courier address: HARBOURLINE IP AGENTS, Second Floor, Example House, Harbour Road, Port Example, EXAMPLELAND"
                l_strBody = l_strBody & vbCrLf & "Phone:  + 000 0 000000; Voicemail: + 1 555 010 0100; Fax: + 1 555 010 0101; Email: info@harbourline.example"
                l_strBody = l_strBody & vbCrLf & "The Information contained in this communication and in any attachments is intended solely for the use of the individual or entity to which it is addressed and may include information that is privileged, confidential and/or exempt from disclosure under applicable law. If received in error, please delete it and notify us immediately by email."

            End With

        ElseIf v_strTemplate = "Email" Then

            With l_rsActivities

                ' The request subject is keyed on VendorID rather than ContactID, mirroring the
                ' contact lookup chosen earlier for this template.
                l_strSubject = "Status Request - " & .Fields("VendorID").Value & "-[" & v_lngActivityID & "]-" & .Fields("Description").Value

                l_strSubject = Left(l_strSubject, 254)

                l_strBody = "Date: " & VB6.Format(Now, "Long Date")
                l_strBody = l_strBody & vbCrLf

                ' Only VendRef is quoted here. The customer references used by the status report
                ' are not part of the request.
                l_strBody = l_strBody & vbCrLf & "Your ref: " & .Fields("VendRef").Value
                l_strBody = l_strBody & vbCrLf

                l_strBody = l_strBody & vbCrLf & "Dear Valued Colleague,"
                l_strBody = l_strBody & vbCrLf

                l_strBody = l_strBody & vbCrLf & "Status Request: " & .Fields("VendorID").Value & "-" & v_lngActivityID & "-" & .Fields("Description").Value
                l_strBody = l_strBody & vbCrLf

                l_strBody = l_strBody & vbCrLf & "In reference to the above matter, we shall appreciate to receive, at no cost, the current status as well as the likely date of when this matter will be finalized and report/certificate sent to us."
                l_strBody = l_strBody & vbCrLf

                l_strBody = l_strBody & vbCrLf & "We look forward to your prompt response."
                l_strBody = l_strBody & vbCrLf

                l_strBody = l_strBody & vbCrLf & "We shall appreciate to receive your acknowledgement of this e-mail by return."
                l_strBody = l_strBody & vbCrLf & "Yours truly,"
                l_strBody = l_strBody & vbCrLf

                l_strBody = l_strBody & vbCrLf & "HARBOURLINE IP AGENTS"
                l_strBody = l_strBody & vbCrLf & "Mailing address: HARBOURLINE IP AGENTS, P. O. Box 100, Port Example, EXAMPLELAND"
                l_strBody = l_strBody & vbCrLf & "Courier address: HARBOURLINE IP AGENTS, Second Floor, Example House, Harbour Road, Port Example, EXAMPLELAND"
                l_strBody = l_strBody & vbCrLf & "Phone:  + 000 0 000000; Voicemail: + 1 555 010 0100; Fax: + 1 555 010 0101; Email: info@harbourline.example"
                l_strBody = l_strBody & vbCrLf & "The Information contained in this communication and in any attachments is intended solely for the use of the individual or entity to which it is addressed and may include information that is privileged, confidential and/or exempt from disclosure under applicable law. If received in error, please delete it and notify us immediately by email."

            End With

        End If
        ' Trim strips only the outer spaces from the recipient list. Separators inside the list
        ' are left as built above.
        Dim l_strMailTo As String = Trim(l_strEmailTo)
        Dim l_strMailSubject As String = l_strSubject
        Dim l_strMailBody As String = l_strBody
        Dim l_strFrom As String = ""
        Dim l_blnHTML As Boolean = False
        Dim l_strAttachments As String = ""
        ' For "StatusReport" this carries the activity's NotifyOfService value. For every other
        ' template it is "".
        Dim l_strSendTo As String = l_strStatusRep
        Dim l_strCC As String = ""
        Dim l_strErrorMsg As String = ""
        Dim l_txtStatus As System.Windows.Forms.TextBox = Nothing
        ' The arguments are positional. The From, attachment and CC strings are empty, the HTML
        ' flag is False, and no status TextBox is given. l_strErrorMsg is not examined after the
        ' call, so the sub behaves the same whether or not the send succeeds.
        MAPIHelper.SendMail(l_strMailTo, l_strMailSubject, l_strMailBody, l_strFrom, Nothing, l_blnHTML, l_strAttachments,
                             l_strSendTo, l_strCC, l_strErrorMsg, l_txtStatus, Nothing)

    End Sub

#End Region

End Module
