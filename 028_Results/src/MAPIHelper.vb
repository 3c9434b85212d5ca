' Sends e-mail for the application by one of several routes picked from configuration.
' MasterSendEMail either hands the message to the application's own e-mail form or, after
' optionally recording activities, calls SendMail. SendMail either builds the item in Outlook
' through a Redemption session or falls back to a MAPI popup. Through Outlook it adds attachments,
' body, inline images as content-ID attachments and recipients, then shows the item modally or
' sends it, optionally saving a message file. SendMail writes the module-level tag and filter
' fields, and SendAndFlushOutlookMailQueue reads them to find tagged items again. Smaller helpers
' read signature text, update a status box, build an editor toolbar string, search folders
' recursively, log checkpoints and convert SMTP settings to and from one caret-separated string.
Imports System.Net.Mail
Imports System.IO
Imports System.IO.Directory
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports Microsoft.VisualBasic.Interaction
Imports System.Runtime.InteropServices
Imports System.Windows.Forms

Module MAPIHelper
    ''' <summary>
    ''' Each SendMail call rewrites these. m_EmailTag becomes a marker plus the current minute and
    ''' second, and m_strFilter matches subjects that begin with that full tag. m_strFilter2 matches
    ''' any subject that begins with the bare marker. SendAndFlushOutlookMailQueue uses m_EmailTag
    ''' and m_strFilter, so it depends on SendMail having run first.
    ''' </summary>
    Private m_EmailTag, m_strFilter, m_strFilter2 As String
    ''' <summary>
    ''' MapiLogin shares this session across calls and signs on only while its SessionID is 0, so it
    ''' must be assigned before MapiLogin is called.
    ''' </summary>
    Public MapiSess As MSMAPI.MAPISession
    Public MapiMess As MSMAPI.MAPIMessages

    ''' <summary>
    ''' GetSMTPInfoFromSys and PutSMTPInfoIntoSys store these fields in one caret-separated string,
    ''' in declaration order from UserLoginAddress to FromText.
    ''' </summary>
    Structure SMTPInfoStructure
        Public UserLoginAddress As String
        Public Password As String
        Public Port As Integer
        Public Host As String
        Public RequireSSL As Boolean
        Public FromAddress As String
        Public FromText As String
    End Structure


    ''' <summary>
    ''' contactIDs is a comma-separated list of whole-number contact IDs, used only to record
    ''' activities on the direct path. The remaining arguments are passed through to the chosen
    ''' route unchanged.
    ''' </summary>
    Public Sub MasterSendEMail(emails As String,
                               Optional subject As String = "",
                               Optional body As String = "",
                               Optional contactIDs As String = "",
                               Optional Attach As String = "",
                               Optional CC As String = "",
                               Optional BCC As String = "",
                               Optional SendNow As Boolean = False,
                               Optional PlainOrHTML As String = "",
                               Optional DefaultProject As String = "",
                               Optional ParentForm As System.Windows.Forms.Form = Nothing)

        If Results.Program.Sys.Configuration.UseResultsEMailForm = "Y" AndAlso (Results.Program.Sys.Configuration.UseOutLook = "Y" Or emails.Trim = "") Then

            SWResults.BringUpEMailForm(emails,
                               subject,
                               body,
                               contactIDs,
                               Attach,
                               DefaultProject,
                               0, ParentForm, 0, PlainOrHTML, CC, BCC, 0)
        Else

            ' The user is asked once per call, whatever the number of contacts. Answering Yes
            ' writes one ADD_EMAIL_SENT activity per contact ID, and this happens before SendMail
            ' runs, so activities are recorded even if sending later fails.
            If Results.Program.Sys.Configuration.AddActivityForEmail = "Y" Then
                If MsgBox("Do you want to add an Activity to reflect sending an email message?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Add Activity") = MsgBoxResult.Yes Then
                    ' Each comma-separated piece must be a whole number. CInt throws on anything
                    ' else. Empty pieces, such as the one an empty contactIDs gives, are dropped by the split.
                    Dim contacts() As String = contactIDs.Split(New Char() {","c}, StringSplitOptions.RemoveEmptyEntries)

                    For Each contact In contacts
                        SWResults.LoadActivityRecord("ADD_EMAIL_SENT", 0, Nothing, "", Nothing, CInt(contact), "", "", 0, 0, "", "", "", 0, "", 0, 0, 0, "", "", "", 0, "", "", "", "", -9999, "", "", 0, "", "")
                    Next

                End If
            End If

            ' The skipped arguments leave the read-receipt flag as Nothing and the message-file
            ' path empty. SendMail therefore takes the receipt setting from configuration and
            ' writes no message file.
            SendMail(emails, subject, body, Attach, , SendNow, , CC, BCC, PlainOrHTML)
        End If


    End Sub

    ''' <summary>
    ''' Reads a whole text file and gives each line a CRLF ending, so a file with lines "a" and "b"
    ''' returns "a", CRLF, "b", CRLF. It returns an empty string for a blank path, when signatures
    ''' are off and o_blnForSure is False, or when the file cannot be opened.
    ''' </summary>
    Function GetTextFromFile(ByVal v_strFile As String, Optional ByVal o_blnForSure As Boolean = False) As String
        Dim strTextFile As String = ""

        If Len(Trim(v_strFile)) = 0 Then Return strTextFile

        '- Get the signature file from the building email form only if they choose to allow the signature, but if it's the email form then ALWAYS get it!
        If (Results.Program.Sys.Configuration.EmailUseSigFileYN <> "Y") And (Not o_blnForSure) Then Return strTextFile
        ' FreeFile returns an unused file number, which FileOpen, LineInput, EOF and FileClose all
        ' share.
        Dim i As Int16 = FreeFile()
        On Error GoTo GTFFErr
        FileOpen(i, v_strFile, OpenMode.Input, OpenAccess.Read, OpenShare.Shared)
        On Error GoTo 0
        Do While Not EOF(i)
            Dim strText As String = LineInput(i)
            strTextFile &= strText & vbCrLf
        Loop

        FileClose(i)

        Return strTextFile

GTFFErr:
        Return strTextFile
    End Function
    ''' <summary>
    ''' Returns True only when the Outlook item is shown modally without error, when it is sent, or
    ''' when the MAPI popup returns without error. Failures are reported to the user in message
    ''' boxes rather than thrown to the caller. The Outlook route is used only when UseOutLook is
    ''' "Y" and UseOutLook64 is not "Y".
    ''' </summary>
    Public Function SendMail(ByVal v_strAddress As String, _
        Optional ByVal v_strSubject As String = "", _
        Optional ByVal v_strBody As String = "", _
        Optional ByVal v_strAttach As String = "", _
        Optional ByVal v_blnReqReadRecpt As Boolean? = Nothing, _
        Optional ByVal v_blnSendNow As Boolean = False, _
        Optional ByVal v_strMsgFile As String = "", _
        Optional ByVal v_strCC As String = "", _
        Optional ByVal v_strBCC As String = "", _
        Optional ByVal v_strPlainOrHTML As String = "", _
        Optional ByRef o_txtStatus As System.Windows.Forms.TextBox = Nothing, _
        Optional ByVal v_blnReqDeliveryRecpt As Boolean? = Nothing _
        ) As Boolean


        ' Nothing means "use the configured default", while an explicit True or False from the
        ' caller overrides configuration.
        If v_blnReqDeliveryRecpt Is Nothing Then v_blnReqDeliveryRecpt = (Results.Program.Sys.Configuration.EmailDfltDeliveryRecipYN = "Y")
        If v_blnReqReadRecpt Is Nothing Then v_blnReqReadRecpt = (Results.Program.Sys.Configuration.EmailDfltReadRecipYN = "Y")

        Dim blnSendEMailOK As Boolean
        Dim l_strTemp1 As String
        Dim l_intImageCount As Integer
        Dim varMsgBodyLines As String
        Dim varAttachment As Object
        Dim l_lngTagStart As Long
        Dim varSentFolder, varSentItems As Object
        Dim strTimeOutlookWasInvoked As String = ""
        Dim l_strHTMLOrPlain As Boolean
        Dim varMapi, varTmpFolder As Object
        Dim blnDontBatherUser As Boolean = False
        Dim olApp As Object
        Dim intTemp As Short
        Dim intSaveAsType As Integer
        Dim l_intWork, l_intQuoteEnd As Integer
        Dim olNameSpace, varOItem As Object
        Dim intPropType As Short
        Dim l_intPropTag As Integer
        Dim blnNeedToSaveInResults As Boolean
        Dim intSaveTries As Integer
        Dim strTemp5 As String
        Dim l_objParentName As Object = Nothing
        ' Static, so the value lasts across calls. After the user answers No at the
        ' cosmetic-failure prompt, that prompt stays hidden for the rest of the process.
        Static l_blnDontBugShowCosmeticFailed As Boolean = False
        Dim l_strDOMMail, L0 As String
        Dim blnCausedAnError As Boolean = False
        Dim l_intAttachIndex As Integer

        ' A caller value wins and only "HTML", in any case, selects HTML. Any other non-empty
        ' value means plain text, and an empty value falls back to configuration.
        If v_strPlainOrHTML <> "" Then
            l_strHTMLOrPlain = (v_strPlainOrHTML.ToUpper = "HTML")
        Else
            l_strHTMLOrPlain = (Results.Program.Sys.Configuration.EmailHTMLOrPlain = "HTML")
        End If

        '- Assume the email is not sent until we see it go.
        blnSendEMailOK = False

        '- Assume the email still has to be saved into Results.
        blnNeedToSaveInResults = True

        ' The filter's upper bound, the tag followed by "ZZZZZZZZ", makes the string range match
        ' subjects that start with the tag. For example, a call at 12:34:56 builds the tag from
        ' the marker plus "3456".
        m_EmailTag = "%^%^%"
        m_strFilter2 = "[Subject] >= '" & m_EmailTag & "' And [Subject] <= '" & m_EmailTag & "ZZZZZZZZ'"
        m_EmailTag = m_EmailTag & Format(Now, "mmss")
        m_strFilter = "[Subject] >= '" & m_EmailTag & "' And [Subject] <= '" & m_EmailTag & "ZZZZZZZZ'"

        ' L0 builds up a trail of checkpoint codes. LogMailAt logs it, and every error message
        ' starts with it, so the user sees the last step reached.
        L0 = "A 0000 05/20/2016"
        '- The following is for our routing diagnosis (LogMailAt).
        LogMailAt(L0)

        Try
            ' UseOutLook is compared without regard to case, and UseOutLook64 "Y" routes to the
            ' MAPI branch even when UseOutLook is "Y".
            If UCase(Results.Program.Sys.Configuration.UseOutLook) = "Y" And Results.Program.Sys.Configuration.UseOutLook64.ToUpper <> "Y" Then
                Dim rdoSession As Object
                Dim intSendNowFolder As Integer
                Dim l_strRecipient As String

                TextIntoTextbox(o_txtStatus, "Opening link to Outlook, ", False)

                v_strAddress = Replace(v_strAddress, ",", "; ")
                v_strBCC = Replace(v_strBCC, ",", "; ")
                v_strCC = Replace(v_strCC, ",", "; ")

                L0 = "A 0020"
                LogMailAt(L0)

                ' This is a late-bound COM call. If Outlook cannot be started, control jumps to
                ' the outer Catch, which shows the B1 message.
                olApp = CreateObject("Outlook.Application")

                TextIntoTextbox(o_txtStatus, "Getting Outlook namespace", False)
                L0 = "A 0040"
                LogMailAt(L0)
                olNameSpace = olApp.GetNamespace("MAPI")
                L0 = "A 0060"
                LogMailAt(L0)
                olNameSpace.Logon()
                L0 = "A 0080"
                LogMailAt(L0)

                TextIntoTextbox(o_txtStatus, "Getting default folder", False)

                varTmpFolder = olNameSpace.GetDefaultFolder(5) '- olFolderSentMail = 5
                L0 = "A 0091 B"
                LogMailAt(L0)

                ' The Redemption session takes Outlook's own MAPIOBJECT, so items created through
                ' rdoSession belong to the same profile and store that Outlook is using.
                QuickAddMod.PointToRedemptionDLLs()
                rdoSession = Redemption.RedemptionLoader.new_RDOSession()
                rdoSession.MAPIOBJECT = olApp.Session.MAPIOBJECT

                If v_blnSendNow Then
                    '- When we send it now, we create it in the folder set in the ini file (Sent Items by default).

                    intSendNowFolder = CInt(FENSAROIni.GetIniParam("[EMailing]", "SendNowMailbox", "5"))   '- 5 is Sent Items.
                    ' For example, -5 gives folder 5 with blnDontBatherUser True. Every later
                    ' save() is skipped when that flag is True.
                    If intSendNowFolder < 0 Then
                        '- A negative folder number means don't save the item.
                        blnDontBatherUser = True
                        intSendNowFolder = -intSendNowFolder
                    End If
                    L0 = "A 0091 F " & intSendNowFolder
                    LogMailAt(L0)
                    varMapi = rdoSession.GetDefaultFolder(intSendNowFolder).Items.Add("IPM.Note")
                    L0 = "A 0093 Now (NOT) Sent Folder " & intSendNowFolder & " No Save " & blnDontBatherUser
                    LogMailAt(L0)
                Else
                    ' A message that is not sent right away is created in Drafts so that it can be
                    ' shown to the user for editing.
                    varMapi = rdoSession.GetDefaultFolder(16).Items.Add("IPM.Note") '- 16 is Drafts.
                    L0 = "A 0094 Later Drafts"
                    LogMailAt(L0)
                End If

                L0 = "A 0100"
                LogMailAt(L0)
                varMapi.Subject = v_strSubject
                '- Note that this only means that we want a receipt but the EMAIL FROM address can direct the Read Receipt to go to a different email address.
                varMapi.ReadReceiptRequested = v_blnReqReadRecpt
                varMapi.OriginatorDeliveryReportRequested = v_blnReqDeliveryRecpt

                ' A string "greater than" the empty string is any non-empty string, so an empty CC
                ' or BCC leaves the item's field unchanged.
                If v_strCC > "" Then
                    varMapi.CC = v_strCC
                End If
                If v_strBCC > "" Then
                    varMapi.BCC = v_strBCC
                End If

                L0 = "A 0105"
                LogMailAt(L0)
                Try
                    Dim l_strTemp5 As String = v_strAttach
                    ' Attachments are a semicolon-separated list. Adding ";" to the end makes sure
                    ' the last entry has a terminator, so "a.pdf;b.doc" adds a.pdf and then b.doc.
                    ' An Add that throws is reported and the remaining attachments are still added.
                    Do While Len(l_strTemp5) > 0
                        ' intTemp is the position of the first ";" in the padded string. Mid from
                        ' just past it drops the entry that was consumed, so the loop ends once
                        ' the list is used up.
                        intTemp = InStr(l_strTemp5 & ";", ";")
                        Try
                            varMapi.Attachments.Add(Trim(Left(l_strTemp5, intTemp - 1)))
                        Catch fa As Exception
                            MsgBox("Could not attach:" & Trim(Left(l_strTemp5, intTemp - 1)) & vbNewLine & vbNewLine & "Reason: " & fa.Message.ToString, MsgBoxStyle.Exclamation, "File could not be attached.")
                        End Try
                        l_strTemp5 = Mid(l_strTemp5, intTemp + 1)
                    Loop
                Catch f As Exception
                    ' The outer handler shows its message only in testing mode, so outside testing
                    ' an unexpected error in the attachment loop is silently skipped.
                    If FENSAROGlobals.fnVELRIVIATesting() Then
                        MsgBox("Could not attach:" & Trim(Left(v_strAttach, intTemp - 1)) & vbNewLine & vbNewLine & "Reason: " & f.Message.ToString, MsgBoxStyle.Exclamation, "File could not be attached.")
                    End If
                End Try

                L0 = "A 0110"
                LogMailAt(L0)
                ' This first save happens before the body is set. Later steps save again after
                ' each change unless the folder number was negative.
                If Not blnDontBatherUser Then
                    varMapi.save()
                End If

                TextIntoTextbox(o_txtStatus, "Setting body", False)
                L0 = "A 0120"
                LogMailAt(L0)


                ' A body that is empty or only whitespace leaves the item's body as it was
                ' created.
                If Len(Trim(v_strBody)) > 0 Then
                    If l_strHTMLOrPlain Then
                        varMapi.HTMLBody = v_strBody
                    Else
                        varMapi.body = v_strBody
                    End If
                End If
                L0 = "A 0400"
                LogMailAt(L0)


                '- If the plain body did not come back as it was set, pad the line ends and set it again.
                If Len(Trim(v_strBody)) > 0 Then
                    If Not l_strHTMLOrPlain Then
                        varMapi.Body = v_strBody
                        l_strDOMMail = varMapi.Body
                        ' If Outlook hands back a plain body that differs from what was set, three
                        ' spaces are put before each line break and the body is set again. For
                        ' example, "a" CRLF "b" becomes "a", three spaces, CRLF, "b".
                        If l_strDOMMail <> v_strBody Then
                            v_strBody = Replace(v_strBody, vbNewLine, "   " & vbNewLine)
                            varMapi.Body = v_strBody
                        End If
                    End If
                End If

                L0 = "A 0500"
                LogMailAt(L0)
                TextIntoTextbox(o_txtStatus, "Processing any Images", False)
                '- We'll place images within the outlook email's attachments instead of into the HTML.
                If l_strHTMLOrPlain Then

                    '- l_intImageCount counts the number of image attachments we add.
                    l_strTemp1 = "<IMG "
                    ' The tag search runs on an upper-cased copy, so "<img " is found in any case.
                    ' The "src=" search below is case-sensitive and runs on the original body.
                    l_intImageCount = 0 : l_intWork = InStr(UCase(v_strBody), l_strTemp1)
                    Do While l_intWork > 0
                        '- Remember where the image tag begins, then pick out the image file name.
                        l_lngTagStart = l_intWork
                        ' InStr returns 0 when "src=" is missing, which leaves l_intWork at 5 and
                        ' fails the check below. Otherwise the +5 skips `src="`. For example, with
                        ' "<IMG " at position 10, "src=" is at 15 and the path starts at 20.
                        l_intWork = InStr(l_intWork, v_strBody, "src=") + 5
                        If l_intWork > 7 Then
                            l_intImageCount = l_intImageCount + 1
                            ' The path is assumed to end at the next double quote, so it must be
                            ' written in double quotes.
                            l_intQuoteEnd = InStr(l_intWork, v_strBody, Chr(34))  '- Ending quote.
                            varMsgBodyLines = Mid(v_strBody, l_intWork, l_intQuoteEnd - l_intWork)
                            varMsgBodyLines = Replace(varMsgBodyLines, "file:///", "")
                            varMsgBodyLines = Replace(varMsgBodyLines, "/", "\")

                            varMapi.Attachments.Add(varMsgBodyLines)
                            ' The new attachment is the last one, so its index equals the
                            ' collection count.
                            l_intAttachIndex = CInt(varMapi.attachments.count)
                            varAttachment = varMapi.Attachments(l_intAttachIndex)
                            ' The MIME type and content ID are set here and then set again on a
                            ' freshly indexed attachment after a save. The ID "myident_N" is the
                            ' one written into the body as "cid:myident_N".
                            varAttachment.Fields(&H370E001E) = "image/jpeg" '- PR_ATTACH_MIME_TAG
                            varAttachment.Fields(&H3712001E) = "myident_" & CStr(l_intImageCount) '- PR_ATTACH_CONTENT_ID
                            If Not blnDontBatherUser Then
                                varMapi.save()
                            End If
                            varMapi.Attachments(l_intAttachIndex).Fields(&H370E001E) = "image/jpeg"
                            varMapi.Attachments(l_intAttachIndex).Fields(&H3712001E) = "myident_" & CStr(l_intImageCount)
                            If Not blnDontBatherUser Then
                                varMapi.save()
                            End If

                            ' Left(..., l_intWork - 2) keeps everything up to and including
                            ' "src=", and Mid resumes after the closing quote. In the example
                            ' above, `src="C:\a.jpg"` becomes src=cid:myident_1 without quotes.
                            ' The body's length changes, and the next search starts from l_intWork
                            ' in this new text.
                            v_strBody = Left(v_strBody, l_intWork - 2) & "cid:myident_" & CStr(l_intImageCount) & Mid(v_strBody, l_intQuoteEnd + 1)
                        Else
                            ' When there is no "src=", the search resumes three characters past
                            ' the tag start so the same tag is not found again.
                            l_intWork = l_lngTagStart + 3
                        End If
                        l_intWork = InStr(l_intWork, UCase(v_strBody), l_strTemp1)
                    Loop
                End If

                L0 = "D 0000 [" & Len(v_strAttach) & "] "
                LogMailAt(L0)
                TextIntoTextbox(o_txtStatus, "Work on Paper Clip attachemnt display", False)
                ' This runs only when there are no file attachments. It looks up a named property
                ' by its property-set GUID and ID and sets it to True. A failure here is reported
                ' as cosmetic and does not stop the send.
                If Len(v_strAttach) = 0 Then
                    intPropType = 11 '- PT_BOOLEAN
                    Try
                        L0 &= " E002"
                        LogMailAt(L0)
                        ' OR-ing the ID returned by GetIDsFromNames with the type value 11 gives a
                        ' full property tag, with the type in the low bits.
                        l_intPropTag = varMapi.GetIDsFromNames("{00062008-0000-0000-C000-000000000046}", &H8514S) Or intPropType
                        L0 &= " E003"
                        LogMailAt(L0)
                        varMapi.Fields(l_intPropTag) = True
                        If Not blnDontBatherUser Then
                            varMapi.save()
                        End If
                    Catch cg As Exception
                        If Not l_blnDontBugShowCosmeticFailed AndAlso MsgBox(L0 & " Cosmetic GetID's failed.  Do you want to display this message again?" & vbCrLf & "Reason: " & cg.Message.ToString, MsgBoxStyle.YesNo) = MsgBoxResult.No Then l_blnDontBugShowCosmeticFailed = True
                    End Try
                End If

                ' Only a body that had images rewritten to cid references is assigned again.
                ' Otherwise the HTML body set earlier stays.
                If l_intImageCount > 0 Then
                    varMapi.HTMLBody = v_strBody
                    If Not blnDontBatherUser Then
                        varMapi.save()
                    End If
                End If


                L0 &= " F001"
                LogMailAt(L0)
                TextIntoTextbox(o_txtStatus, "Setting addresses", False)
                ' Addresses are split the same way as attachments. If one recipient cannot be
                ' added, the user is told and the remaining recipients are still added.
                Do While v_strAddress > ""
                    intTemp = InStr(v_strAddress & ";", ";")
                    '- The following splits out multiple addresses
                    l_strRecipient = Trim(Left(v_strAddress, intTemp - 1))
                    L0 = "F0003 [" & l_strRecipient & "]"
                    LogMailAt(L0)
                    Try
                        varMapi.Recipients.Add(l_strRecipient)
                    Catch rx As Exception
                        '- Just let the user fix an error here, he can take it out easily.
                        MsgBox("Error adding recipients [" & l_strRecipient & "] " & CStr(Err.Number) & " " & Err.Description)
                    End Try

                    v_strAddress = Trim(Mid(v_strAddress, intTemp + 1))
                Loop
                If Not blnDontBatherUser Then
                    varMapi.save()
                End If

                L0 &= " G001"
                LogMailAt(L0)
                ' A failure to resolve is not caught here, so it reaches the outer Catch and the
                ' B1 message.
                varMapi.Recipients.ResolveAll() '- Resolve and not just provide addresses.
                If Not blnDontBatherUser Then
                    varMapi.save()
                End If

                Try
                    L0 &= " H001"
                    LogMailAt(L0)
                    ' Without SendNow the item is shown modally and the call blocks until the user
                    ' closes it. Success means only that the display call returned without an
                    ' exception.
                    If Not v_blnSendNow Then
                        TextIntoTextbox(o_txtStatus, "Displaying item in Outlook", False)
                        L0 &= " I001"
                        LogMailAt(L0)

                        '- Find the form holding the status box and show the hour glass while Outlook is up.
                        If Not (o_txtStatus Is Nothing) Then
                            l_objParentName = o_txtStatus.Parent
                            ' This walks up the Parent chain until the type name contains "form"
                            ' in any case, then shows the hourglass on that control. If no
                            ' ancestor's type name contains "form", the loop reaches a missing
                            ' parent and the late-bound access throws.
                            Do While InStr(TypeName(l_objParentName).ToLower, "form") = 0
                                l_objParentName = l_objParentName.parent
                            Loop
                            QBIDAO.HourGlassCursor(l_objParentName)
                            TextIntoTextbox(o_txtStatus, "Waiting for Outlook", False)

                            FENSAROMain.MyDoEvents()
                        End If

                        Try
                            varMapi.display(Microsoft.VisualBasic.Compatibility.VB6.FormShowConstants.Modal)
                            blnSendEMailOK = True
                            L0 &= " GoodDisp"
                            LogMailAt(L0)
                        Catch sd As Exception
                            L0 &= " XDisp"
                            LogMailAt(L0)
                            If FENSAROGlobals.fnVELRIVIATesting() Then
                                MsgBox("Ok, you did not send the message")

                            End If
                            blnSendEMailOK = False
                            blnCausedAnError = True
                        End Try

                        ' If the display failed, the item is deleted so no draft is left behind. A
                        ' failed delete is only logged.
                        If blnCausedAnError Then
                            Try
                                varMapi.delete()
                            Catch pad As Exception
                                L0 &= " DispNoDel"
                                LogMailAt(L0)
                            End Try
                        End If

                        L0 &= " J001"
                        LogMailAt(L0)
                        TextIntoTextbox(o_txtStatus, "End of display", False)
                    Else

                        L0 &= " K001"
                        LogMailAt(L0)

                        ' With SendNow, the message file is saved before sending. Dir returning a
                        ' name confirms that the file exists, and only then is the later save
                        ' attempt skipped.
                        If v_strMsgFile <> "" And blnNeedToSaveInResults Then
                            '- 3 is olMSG.
                            intSaveAsType = 3
                            Try
                                varMsgBodyLines = varMapi.subject
                                varMapi.SaveAs(v_strMsgFile, intSaveAsType)
                                If Dir(v_strMsgFile) <> "" Then
                                    blnNeedToSaveInResults = False
                                End If
                            Catch g As Exception
                                blnNeedToSaveInResults = True
                            End Try
                        End If

                        L0 &= " L001"
                        LogMailAt(L0)


                        If Not blnDontBatherUser Then
                            varMapi.save()
                        End If

                        ' Any exception from send or the save before it falls to the D1 message
                        ' and leaves blnSendEMailOK False.
                        varMapi.send()
                        blnSendEMailOK = True
                    End If

                Catch kd As Exception
                    Call MsgBox(L0 & " The Email could not be sent (D1). Your system is currently configured to use Outlook as the Email client." & vbNewLine & vbNewLine & "If you do not have Outlook installed on this computer, please access the 'Email' Tab under Configuration Options and change the system settings to not use Outlook." & vbNewLine & vbNewLine & "Otherwise, check Outlook to make sure it is operational and is configured properly as the default Email client for Windows to use." & vbNewLine & vbNewLine & "Reason: " & kd.Message.ToString, vbExclamation, "Email Could Not Be Sent.")

                End Try

                ' This save is tried only when no file exists yet and the display did not fail.
                ' The flag is cleared first so that only a failed save or a missing file sets it
                ' back.
                If v_strMsgFile <> "" And blnNeedToSaveInResults And Not blnCausedAnError Then
                    L0 &= " M001"
                    LogMailAt(L0)
                    intSaveAsType = 3

                    Try
                        blnNeedToSaveInResults = False
                        varMsgBodyLines = varMapi.subject

                        varMapi.SaveAs(v_strMsgFile, intSaveAsType)
                        If Dir(v_strMsgFile) = "" Then
                            MsgBox("Please report Message file " & v_strMsgFile & " not created for an unknown reason")
                            blnNeedToSaveInResults = True
                        End If
                    Catch s As Exception
                        blnNeedToSaveInResults = True
                    End Try
                End If

                L0 &= " N001"
                LogMailAt(L0)
                ' The search-and-save recovery runs only when strTimeOutlookWasInvoked holds a
                ' Find criterion. With no criterion, the user is just told the save failed.
                If blnNeedToSaveInResults And v_strMsgFile <> "" Then
                    If strTimeOutlookWasInvoked <> "" Then
                        Try
1000:                       varSentFolder = olNameSpace.GetDefaultFolder(5)
                            varSentItems = varSentFolder.items
                            varOItem = varSentItems.find(strTimeOutlookWasInvoked)
                            If varOItem Is Nothing Then
1500:                           varOItem = SearchAllMailFoldersForAnItem(olNameSpace.folders, strTimeOutlookWasInvoked)
1520:
                            End If

2000:                       L0 &= " P001"
                            LogMailAt(L0)
                            If Not varOItem Is Nothing Then
2100:                           varMapi.item = varOItem
2200:                           intSaveTries = 0
2300:                           Do While intSaveTries < 20
                                    ' This makes up to 20 tries. A failed try waits for the
                                    ' formatted clock time to change, and if the error text
                                    ' contains "operation fail" it finds the item again before the
                                    ' next try.
                                    Try
2400:                                   varMapi.SaveAs(v_strMsgFile, intSaveAsType)
2415:                                   varMapi.mileage = ""
2420:                                   If Not blnDontBatherUser Then varMapi.save()

2430:                                   If Dir(v_strMsgFile) = "" Then
                                            ' The message text contains "operation fail", so a
                                            ' missing file leads the catch below to find the item
                                            ' again.
                                            Throw New Exception("my operation failed error")
                                        End If

                                        ' 9999 is above the limit of 20, which ends the loop after
                                        ' a successful save.
                                        intSaveTries = 9999     '- Done.
                                        blnSendEMailOK = varMapi.sent

                                    Catch exTry As Exception
                                        intSaveTries = intSaveTries + 1
                                        ' This busy-waits while pumping messages until the
                                        ' formatted time string changes, which lasts at most about
                                        ' one second.
                                        strTemp5 = Format(Now, "hh:nn:ss")
                                        Do While strTemp5 = Format(Now, "hh:nn:ss")
                                            FENSAROMain.MyDoEvents()
                                        Loop
                                        If InStr(Err.Description, "operation fail") > 0 Then
                                            varOItem = SearchAllMailFoldersForAnItem(olNameSpace.folders, strTimeOutlookWasInvoked)
                                            If varOItem Is Nothing Then
                                                Call MsgBox("Could not re-find item")
                                                intSaveTries = "8888"
                                            Else
                                                varMapi.item = varOItem
                                            End If
                                        End If
                                    End Try
                                Loop
                            Else
                                If v_strMsgFile <> "" Then
                                    Call MsgBox("Could not find the email in order to save it into Results")
                                End If
                            End If

                        Catch pa As Exception
                            ' Erl gives the most recent numbered label that was passed (1000
                            ' through 2430), which shows the step reached inside the recovery.
                            Call MsgBox("Please report error trying to save the email: " & CStr(Err.Erl) & " " & Err.Description)
                        End Try
                    Else
                        If v_strMsgFile <> "" Then
                            Call MsgBox("Failed to save email for entry into Results")
                        End If
                    End If
                End If

                L0 &= " Q001"
                LogMailAt(L0)
                varAttachment = Nothing
                varMapi = Nothing
                varMapi = Nothing
                varOItem = Nothing

            Else
                L0 &= " R001"
                LogMailAt(L0)

                ' The MAPI branch passes only the address string, attachment string, subject and
                ' body. CC, BCC, receipts, message file and the HTML setting are not used on this
                ' path.
                Dim oMAPI As New MAPI

                oMAPI.AddRecipientTo(v_strAddress)

                If v_strAttach <> "" Then oMAPI.AddAttachment(v_strAttach)

                Try
                    ' Success means only that the popup call returned without an exception.
                    oMAPI.SendMailPopup(v_strSubject, v_strBody)
                    blnSendEMailOK = True
                Catch ggg As Exception
                    If Results.Program.Sys.Configuration.UseOutLook64.ToUpper = "Y" Then
                        Call MsgBox(L0 & " The Email could not be sent (A1). Your system is currently configured to use Outlook 64bit as the Email client." & vbNewLine & vbNewLine & "Please make sure that Outlook is properly configured as the default Email client for Windows to use." & vbNewLine & vbNewLine & "Reason: " & ggg.Message.ToString, vbExclamation, "Email Could Not Be Sent.")
                    Else
                        Call MsgBox(L0 & " The Email could not be sent (A1). Your system is not currently configured to use Outlook as the Email client." & vbNewLine & vbNewLine & "Please make sure that an IMAPI compliant Email client is installed and is properly configured as the default Email client for Windows to use." & vbNewLine & vbNewLine & "Reason: " & ggg.Message.ToString, vbExclamation, "Email Could Not Be Sent.")
                    End If

                End Try


            End If
        Catch fn As Exception
            If UCase(Results.Program.Sys.Configuration.UseOutLook) = "Y" Then
                If Results.Program.Sys.Configuration.UseOutLook64.ToUpper = "Y" Then
                    Call MsgBox(L0 & " The Email could not be sent (B1). Your system is currently configured to use Outlook 64bit as the Email client." & vbNewLine & vbNewLine & "Please make sure that Outlook is properly configured as the default Email client for Windows to use." & vbNewLine & vbNewLine & "Reason: " & fn.Message.ToString, vbExclamation, "Email Could Not Be Sent.")
                Else
                    Call MsgBox(L0 & " The Email could not be sent (B1). Your system is currently configured to use Outlook 32bit as the Email client." & vbNewLine & vbNewLine & "If you do not have Outlook installed on this computer, please access the 'Email' Tab under Configuration Options and change the system settings to not use Outlook." & vbNewLine & vbNewLine & "Otherwise, check Outlook to make sure it is operational and is configured properly as the default Email client for Windows to use." & vbNewLine & vbNewLine & "Reason: " & fn.Message.ToString, vbExclamation, "Email Could Not Be Sent.")
                End If
            Else
                Call MsgBox(L0 & "The Email could not be sent (C1). Your system is not currently configured to use Outlook as the Email client." & vbNewLine & vbNewLine & "Please make sure that an IMAPI compliant Email client is installed and is properly configured as the default Email client for Windows to use." & vbNewLine & vbNewLine & "Reason: " & fn.Message.ToString, vbExclamation, "Email Could Not Be Sent.")
            End If
        End Try


        ' This runs only when the hourglass was set, which happens on the display path with a
        ' status box given. It restores the cursor and writes "Finished" into the box.
        If Not (l_objParentName Is Nothing) Then
            QBIDAO.NormalCursor(l_objParentName)
            o_txtStatus.Text = "Finished"
            FENSAROMain.MyDoEvents()
        End If

        SendMail = blnSendEMailOK
    End Function
    ''' <summary>
    ''' This signs on only when the shared session has no ID, setting the configured user name and
    ''' password, always showing the logon UI and not downloading mail. Later calls reuse the same
    ''' session.
    ''' </summary>
    Public Function MapiLogin() As MSMAPI.MAPISession

        If MapiSess.SessionID = 0 Then
            MapiSess.UserName = Results.Program.Sys.Configuration.MailUserName
            MapiSess.Password = Results.Program.Sys.Configuration.MailPassWord
            '- Always show the MAPI logon window.
            MapiSess.LogonUI = True
            MapiSess.DownLoadMail = False
            MapiSess.SignOn()
        End If

        Return MapiSess

    End Function
    ''' <summary>
    ''' m_EmailTag decides the mode. When it is empty, the item is sent and the Sent Items count is
    ''' polled, escalating to Redemption DeliverNow and then to starting the first sync object. When
    ''' it is not empty, the item is saved with the tagged subject, found in Drafts, moved to Sent
    ''' Items, found again, stripped of the tag and sent through a SafeMailItem. SendMail always
    ''' leaves the tag non-empty.
    ''' </summary>
    Private Function SendAndFlushOutlookMailQueue(ByRef OItem As Object, _
        ByRef olNameSpace As Object, _
        ByRef fdSentItems As Object, _
        ByRef txtStatus As System.Windows.Forms.TextBox, ByRef Application As Object) As Boolean
        '- OItem Sending now, and the NameSpace are required parameters!

        Dim ol_SentBox, tempSentItem As Object
        Dim tempDateTime As String
        Dim intSentBox As Int16
        Dim x As Integer = 1 '- how many times do we try, Was 500
        Dim y As Integer
        Dim intTimeLoop As Integer
        ' The starting item count is the baseline, and any later increase counts as a completed
        ' send.
        intSentBox = fdSentItems.Items.Count 'get the number of items in sent items folder

        ' In empty-tag mode, adding the tag to the subject leaves the subject unchanged.
        OItem.Subject = m_EmailTag & OItem.Subject
        If Len(m_EmailTag) > 0 Then
            OItem.Save()
        Else
            OItem.Send()
        End If

        'Here's where we are trying to hold onto the application to process the mail queue
        FENSAROMain.MyDoEvents()

        If Len(m_EmailTag) = 0 Then
            ' x is 1, so each stage waits once. The inner loop pumps messages 500 at a time until
            ' CStr(Now) changes or the Sent Items count grows.
            For y = 1 To x
                tempDateTime = CStr(Now)
                Do While (tempDateTime = CStr(Now)) And _
                (intSentBox = fdSentItems.Items.Count) 'prevent to send too fast in some slow machine
                    For intTimeLoop = 1 To 500
                        FENSAROMain.MyDoEvents()              '- wait for send all mail in queue
                    Next
                Loop
                If fdSentItems.Items.Count > intSentBox Then
                    Exit For
                End If
            Next
            ' If the count still has not changed, the next stage forces delivery, and failing that
            ' the third stage starts the first sync object.
            If fdSentItems.Items.Count = intSentBox Then
                QuickAddMod.PointToRedemptionDLLs()
                tempSentItem = Redemption.RedemptionLoader.new_MAPIUtils()
                tempSentItem.DeliverNow()
                FENSAROMain.MyDoEvents()

                For y = 1 To x
                    tempDateTime = CStr(Now)
                    Do While (tempDateTime = CStr(Now)) And _
                    (intSentBox = fdSentItems.Items.Count) 'prevent to send too fast in some slow machine
                        For intTimeLoop = 1 To 500
                            FENSAROMain.MyDoEvents()              '- wait for send all mail in queue
                        Next
                    Loop
                    If fdSentItems.Items.Count > intSentBox Then
                        Exit For
                    End If
                Next
                If fdSentItems.Items.Count = intSentBox Then
                    ol_SentBox = olNameSpace.SyncObjects.item(1)
                    ol_SentBox.start()
                    For y = 1 To x
                        tempDateTime = CStr(Now)
                        Do While (tempDateTime = CStr(Now)) And _
                        (intSentBox = fdSentItems.Items.Count) 'prevent to send too fast in some slow machine
                            For intTimeLoop = 1 To 500
                                FENSAROMain.MyDoEvents()              '- wait for send all mail in queue
                            Next
                        Loop
                        If fdSentItems.Items.Count > intSentBox Then
                            Exit For
                        End If
                    Next
                End If
            End If

            If fdSentItems.Items.Count <> (intSentBox) Then
                SendAndFlushOutlookMailQueue = True
            Else
                SendAndFlushOutlookMailQueue = False
            End If

            ' The result is True when the Sent Items count moved away from the baseline, in either
            ' direction.
            SendAndFlushOutlookMailQueue = fdSentItems.Items.Count <> (intSentBox)
        End If


        If Len(m_EmailTag) > 0 Then '- If they did choose to save the email, then move it to Results.

            FENSAROMain.MyDoEvents()

            Dim NS As Object
            Dim tempItem As Object
            NS = Application.GetNamespace("MAPI")

            Dim fd_SentItems As Object
            fd_SentItems = NS.GetDefaultFolder(5)

            Dim fd_Drafts As Object
            fd_Drafts = NS.GetDefaultFolder(16) ' Drafts

            ' When Find matches nothing, reading the Subject of the empty result raises an error
            ' that goes to SASAFMQ, which ends the function.
            On Error GoTo SASAFMQ

            tempItem = fd_Drafts.items.find(m_strFilter)
            '- If it's our tagged item then move it to the sent items.
            If Left(tempItem.Subject, Len(m_EmailTag)) = m_EmailTag Then
                On Error GoTo SASAFMQ4
                tempItem.Move(fd_SentItems)
                On Error GoTo 0
            End If

            tempItem = fd_SentItems.items.find(m_strFilter)
            If Left(tempItem.Subject, Len(m_EmailTag)) = m_EmailTag Then
                QuickAddMod.PointToRedemptionDLLs()
                OItem = Redemption.RedemptionLoader.new_SafeMailItem()
                OItem.item = tempItem
                ' This keeps the characters after the tag. For example, with a 9-character tag and
                ' a 14-character subject, the rightmost 5 characters remain.
                OItem.Subject = Right(tempItem.Subject, Len(tempItem.Subject) - Len(m_EmailTag))

                On Error GoTo SASAFMQ4

                OItem.Send()

                SendAndFlushOutlookMailQueue = True

                On Error GoTo 0

            End If

        End If

        Exit Function

SASAFMQ:
        ' Error 462 ends the function silently. Any other error shows a message, and only in
        ' testing mode resumes at the next statement. Otherwise the function returns whatever
        ' result it has so far.
        If Err.Number <> 462 Then
            Call MsgBox("error in Send AF " & CStr(Err.Number) & " " & Err.Description)
            If FENSAROGlobals.fnVELRIVIATesting() Then
                Resume Next
            End If
        End If
        Exit Function

SASAFMQ4:

        ' Errors from Move and Send are shown and then skipped with Resume Next, so execution
        ' carries on past the failing statement.
        Call MsgBox("Send and flush Save error: " & Erl() & " " & Err.Description)
        Resume Next

    End Function
    ''' <summary>
    ''' This does nothing when no box is passed. It pumps messages after each change so the text
    ''' appears while long COM calls hold the thread.
    ''' </summary>
    Private Sub TextIntoTextbox(ByRef r_txtStatus As System.Windows.Forms.TextBox, _
    ByVal v_strText As String, _
    ByVal v_blnAppend As Boolean)
        '- Show what this is doing in the status box.
        If r_txtStatus Is Nothing Then Exit Sub
        If v_blnAppend Then
            r_txtStatus.Text &= v_strText
        Else
            r_txtStatus.Text = v_strText
        End If
        FENSAROMain.MyDoEvents()

    End Sub
    ''' <summary>
    ''' Relative names are taken to mean files under the program folder's Editor subfolder. Lines up
    ''' to the first blank line are a header, and blank lines after it are skipped. Definition lines
    ''' follow until the next blank line or the end of the file.
    ''' </summary>
    Public Sub PinToolBarFromFile(ByRef htmPin As Solberix.Components.Desktop.pinEdit.pinEditWinFormControl, ByVal v_strFile As String)

        Dim strFile, strTempX1 As String, strTempX2 As String

        If InStr(v_strFile, ":") = 0 Then v_strFile = Program.Sys.Dir_EXE + "Editor\" + v_strFile

        If Dir(v_strFile, vbNormal) = "" Then
            MsgBox("missing PIN toolbar file: " & v_strFile)
            Exit Sub
        End If


        Dim strTempX As New System.IO.StreamReader(v_strFile)
        strTempX2 = strTempX.ReadLine
        '- Skip the header up to the first blank line.
        Do While Trim(strTempX2) <> ""
            strTempX2 = strTempX.ReadLine
        Loop
        strTempX2 = strTempX.ReadLine
        '- Skip past all of the blank lines.
        Do While strTempX2 IsNot Nothing AndAlso Trim(strTempX2) = ""
            strTempX2 = strTempX.ReadLine
        Loop

        '- Now read the toolbar definition.
        strFile = "T"
        ' VB compares Nothing as an empty string, so the loop ends at either a blank line or the
        ' end of the file.
        Do While strTempX2 <> ""
            strTempX2 = Trim(strTempX2)
            ' The string begins with "T". A line "s" adds "SE", "t" adds ";T", lines starting with
            ' an apostrophe are skipped, and a token without spaces is added as it is. Any other
            ' line adds its last two characters, with a leading space turned into "0", so "Bold
            ' 5" adds "05".
            If strTempX2 = "s" Then
                strFile &= "SE"
            ElseIf strTempX2 = "t" Then
                strFile &= ";T"
            ElseIf Left(strTempX2, 1) = "'" Then
                '- Comment line
            ElseIf InStr(strTempX2, " ") = 0 Then
                strFile &= strTempX2
            Else
                '- Get it down to just the last two characters.
                strTempX2 = Trim(strTempX2)
                strTempX1 = Right(strTempX2, 2)
                If Left(strTempX1, 1) = " " Then
                    Mid(strTempX1, 1, 1) = "0"
                End If
                strFile &= strTempX1
            End If

            strTempX2 = strTempX.ReadLine

        Loop
        strTempX.Close()

        htmPin.Visible = True
        FENSAROMain.MyDoEvents()
        ' A definition whose first token is "ALL" gives a string starting "TALL", which selects
        ' toolbar mode 3. Any other string is stored as the configuration with mode 0.
        If Left(strFile, 4) = "TALL" Then
            htmPin.ModeToolbar = CType(3, Solberix.Components.Desktop.pinEdit.pinEditWinFormControl.enToolbarConfiguration)
        Else
            htmPin.ConfigToolbar = strFile

            htmPin.ModeToolbar = CType(0, Solberix.Components.Desktop.pinEdit.pinEditWinFormControl.enToolbarConfiguration)
        End If

    End Sub

    ''' <summary>
    ''' This searches depth-first and returns the first Find match, or Nothing. Each folder's own
    ''' items are searched before its subfolders, which are searched recursively. Folder lists are
    ''' treated as 1-based collections.
    ''' </summary>
    Public Function SearchAllMailFoldersForAnItem(ByVal FolderList As Object, ByRef r_strCriteria As String) As Object

        Dim intFolders, intLoop As Short
        Dim r_varOItem As Object
        Dim varOItem As Object = Nothing

        ' The count is converted to Short, so a list of more than 32767 folders overflows.
        intFolders = CShort(FolderList.count)

        For intLoop = 1 To intFolders
            r_varOItem = FolderList(intLoop).Items
            If Not r_varOItem Is Nothing Then
                If r_varOItem.count > 0 Then
                    varOItem = r_varOItem.find(r_strCriteria)
                    If Not varOItem Is Nothing Then
                        Exit For
                    End If
                End If

            End If

            If FolderList(intLoop).folders.count > 0 Then
                varOItem = SearchAllMailFoldersForAnItem(FolderList(intLoop).Folders, r_strCriteria)
                If Not varOItem Is Nothing Then
                    '- We found it
                    Exit For
                End If
            End If

        Next
        Return varOItem

    End Function
    ''' <summary>
    ''' This logs only in testing mode. The timestamp goes first, and the level is -561 when the
    ''' text is exactly "A 0000" and 561 otherwise.
    ''' </summary>
    Public Sub LogMailAt(ByVal l_strErrAt As String)
        If FENSAROGlobals.fnVELRIVIATesting() Then
            Dim l_strMsg As String
            Dim l_intLevel As Integer
            If l_strErrAt = "A 0000" Then
                l_strMsg = Now & "  " & l_strErrAt
                l_intLevel = -561
                FENSAROGlobals.LogMe(l_strMsg, l_intLevel)
            Else
                l_strMsg = Now & "  " & l_strErrAt
                l_intLevel = 561
                FENSAROGlobals.LogMe(l_strMsg, l_intLevel)
            End If
        End If
    End Sub

    ''' <summary>
    ''' The input must hold at least seven caret-separated fields, or indexing throws. Port uses
    ''' Val, so "587x" gives 587 and text that is not a number gives 0. RequireSSL accepts "Y" in
    ''' any case or "1".
    ''' </summary>
    Public Function GetSMTPInfoFromSys(ByVal strSysIn As String) As SMTPInfoStructure
        Dim arrTemp() As String = strSysIn.Split("^"c)
        Dim smtpInfo As New SMTPInfoStructure
        smtpInfo.UserLoginAddress = arrTemp(0)
        ' The stored password goes through xx_uncryptHigh, the reverse of the xx_cryptHigh call in
        ' PutSMTPInfoIntoSys.
        smtpInfo.Password = SWUtilities.xx_uncryptHigh(arrTemp(1), False)
        smtpInfo.Port = CInt(Val(arrTemp(2)))
        smtpInfo.Host = arrTemp(3)
        smtpInfo.RequireSSL = (arrTemp(4).ToUpper = "Y") Or (arrTemp(4) = "1")
        smtpInfo.FromAddress = arrTemp(5)
        smtpInfo.FromText = arrTemp(6)

        Return smtpInfo
    End Function
    ''' <summary>
    ''' Every field, including the last, is followed by "^", so splitting the result gives eight
    ''' pieces and GetSMTPInfoFromSys reads the first seven. A field that itself contains "^" would
    ''' shift the fields after it when read back.
    ''' </summary>
    Public Function PutSMTPInfoIntoSys(ByVal SMTPInfo As SMTPInfoStructure) As String
        Dim strSysOut As String = ""
        strSysOut &= SMTPInfo.UserLoginAddress & "^"
        strSysOut &= SWUtilities.xx_cryptHigh(SMTPInfo.Password) & "^"
        strSysOut &= SMTPInfo.Port & "^"
        strSysOut &= SMTPInfo.Host & "^"
        ' RequireSSL is written as "Y" or "N", which GetSMTPInfoFromSys reads back correctly.
        strSysOut &= IIf(SMTPInfo.RequireSSL, "Y", "N") & "^"
        strSysOut &= SMTPInfo.FromAddress & "^"
        strSysOut &= SMTPInfo.FromText & "^"
        Return strSysOut
    End Function

End Module
