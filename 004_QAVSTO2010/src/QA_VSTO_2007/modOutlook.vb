' Turns Outlook items into XML request files for an external import executable, then launches that
' executable with the configured user's credentials. ResultsMe is the entry point. It takes the
' explorer selection or a passed-in mail and picks one branch from the first item's class. It
' hands each item to a writer (WriteXMLEMailFile, OutputContactItems, OutputAppointmentItems or
' StayInTouch) that writes a header on record 1 and appends afterwards, then adds a closing
' "*EOF*" record and calls ShellToExe. Every writer reads settings from the shared IniTabData
' structure and encodes values through WriteXMLString and EncodeSpecialCharacters. Keep-in-touch
' replies are recognised against a template file and go to a sibling SIT file; LogMe traces each
' step to a fixed text file.
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Outlook

Namespace QA_VSTO_2007
Module modOutlook

    ''' <summary>
    ''' Version text that LogMe writes into the log's first line when it is called with "*START*".
    ''' </summary>
    Public Const strVer As String = "3.10b"
    Public strVerLabel As String = ""

    Public Const g_blnSitTest As Boolean = False
    ''' <summary>
    ''' Left as a late-bound Object; nothing in this module reads or assigns it.
    ''' </summary>
    Public g_button As Object

    Public strWTF As String
    ''' <summary>
    ''' When True, ItsASentMail classifies every mail as sent, whatever its sender address or folder
    ''' name.
    ''' </summary>
    Public g_blnNewMailTrigger As Boolean
    '******
    'Outlook to Results Interface Module
    '
    Public Const g_con_strAppName As String = "ResultsOutlookIntegr"
    ''' <summary>
    ''' ResultsMe reads the active explorer from this application. X500 can replace it with
    ''' gActivatedExplorer's application when GetNamespace fails, and that replacement stays in this
    ''' global for later calls.
    ''' </summary>
    Public golApp As Outlook.Application    'the Outlook application from which this was opened
    Public objOutlook As Outlook.Application
    Public gstrProgID As String
    ''' <summary>
    ''' Fallback explorer. ResultsMe uses it when reading golApp.ActiveExplorer raises, and X500
    ''' takes its Application when golApp cannot supply a MAPI namespace.
    ''' </summary>
    Public gActivatedExplorer As Outlook.Explorer
    Public Declare Function GetTempPath Lib "kernel32" Alias "GetTempPathA" (ByVal nBufferLength As Long, _
           ByVal lpBuffer As String) As Long
    ''' <summary>
    ''' Win32 call used only by MakeTopMost to change a form's Z-order.
    ''' </summary>
    Declare Function SetWindowPos Lib "user32" (ByVal hwnd As Integer, _
            ByVal hWndInsertAfter As Integer, ByVal x As Integer, ByVal y As Integer, _
            ByVal cx As Integer, ByVal cy As Integer, ByVal wFlags As Integer) As Integer
    Private Const HWND_TOPMOST As Integer = -1
    Private Const HWND_NOTOPMOST As Integer = -2
    Private Const SWP_NOMOVE As Integer = 2
    Private Const SWP_NOSIZE As Integer = 1
    Private Const SWP_NOACTIVATE As Integer = 16
    Private Const SWP_SHOWWINDOW As Integer = 64
    ''' <summary>
    ''' SWP_NOMOVE Or SWP_NOSIZE gives 3, so SetWindowPos keeps the window's position and size and
    ''' changes only its place in the Z-order.
    ''' </summary>
    Private Const FLAGS As Integer = SWP_NOMOVE Or SWP_NOSIZE
    ''' <summary>
    ''' Shared search filter. OutputAppointmentItems and OutputTaskItems set it before calling
    ''' RecurseFindContact, which reads it instead of taking a parameter, so it must be assigned
    ''' before each search.
    ''' </summary>
    Public m_strFind As String


    ''' <summary>
    ''' ANSI INI reader used by GetIniParam. It copies the value into a caller-supplied buffer and
    ''' returns the number of characters copied.
    ''' </summary>
    Public Declare Function GetPrivateProfileString Lib "kernel32" Alias "GetPrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As String, ByVal nSize As Integer, ByVal lpFileName As String) As Integer


    ''' <summary>
    ''' Builds a backslash path by walking Parent links upward and prepending each name. For
    ''' example, "Inbox" whose parent is "Mailbox", whose own Parent read raises, gives
    ''' "\Mailbox\Inbox". The walk ends when a Parent or Name read raises: ParentErr sets blnDone
    ''' and resumes after the faulting statement.
    ''' </summary>
    Public Function GetFolderPath(ByVal objFolder As Outlook.Folder) As String
        On Error Resume Next
        Dim blnDone As Boolean
        Dim objCur As Object
        Dim objParent As Object
        Dim strPath As String = "\" & objFolder.Name

        objCur = objFolder
        Do While Not blnDone
            On Error GoTo ParentErr
            objParent = objCur.Parent
            ' After ParentErr resumes past a failed Parent read, objParent still holds the
            ' previous folder. This exit stops that folder's name from being prepended a second
            ' time.
            If blnDone Then Exit Do
            strPath = "\" & objParent.Name & strPath
            objCur = objParent
        Loop
        GetFolderPath = strPath
        Exit Function

ParentErr:
        blnDone = True
        Resume Next
    End Function


    ''' <summary>
    ''' Entry point for QuickAdd. The class of the first item (43 mail, 45 post, 40 contact, 26
    ''' appointment, 48 task) selects one branch for the whole batch. Each item is written to the
    ''' per-user XML file under its 1-based index, so index 1 starts the file. The branch then
    ''' closes the file with "*EOF*" and launches the import executable. strErrMsg and the numeric
    ''' line labels act as breadcrumbs that the NoWorkoRM2 handler uses to choose its reaction.
    ''' </summary>
    Public Sub ResultsMe(Optional ByRef o_MailPassedIn As Outlook.MailItem = Nothing)
        Dim intSelCount As Integer
        Dim objSel As Selection
        Dim objMail As MailItem
        Dim SafeMail As Global.Redemption.SafeMailItem
        Dim SafePost As Global.Redemption.SafePostItem
        Dim SafeContact As Global.Redemption.SafeContactItem
        Dim SafeAppointment As Global.Redemption.SafeAppointmentItem
        Dim objContact As ContactItem
        Dim objExp As Explorer
        Dim objFolder As MAPIFolder
        Dim objCurFolder As Object
        Dim objSession As Outlook.NameSpace
        Dim objCalFolder As Object

        Dim strFolderID As String
        Dim objPost As PostItem
        Dim objConDL As DistListItem
        Dim objAppt As AppointmentItem
        Dim objTask As TaskItem
        Dim blnRecurring As Boolean
        Dim strEMailBody As String = ""
        Dim strFromEMail As String = ""
        Dim strEMailSubj As String = ""
        Dim strEntryID As String
        Dim strStoreID As String
        Dim strEMail As String = ""
        Dim strResExeFile As String = ""
        Dim strResXMLFile As String = ""
        Dim strEMailClass As String = ""
        Dim strTime As String = ""
        Dim strRecipients As String = ""
        Dim strFirstRecipX5 As String = ""
        Dim strSITTouchTemplate As String = ""
        Dim strResults As String
        Dim strResFolderPath As String
        Dim strMileage As String
        Dim strMsgFile As String
        Dim strX As String
        Dim Xtx As String
        Dim blnSaveAsPossible As Boolean
        Dim blnAddedToXML As Boolean
        Dim blnAddedHLToXML As Boolean
        Dim blnUsealtExp As Boolean
        Dim strErrMsg As String
        Dim strLineNumString As String
        Dim intStayInTouchResult As Integer
        Dim objInsp As Inspector
        Dim l_intI As Integer
        Dim lngMailClass As Long
        Dim lngIdx As Long

80:     On Error GoTo NoWorkoRM2

81:     strErrMsg = "81"

82:     LogMe("in RsMe at the start (a) " & Now)

85:     strResults = IniTabData.txtResultsUser

87:     strResFolderPath = MyIniFile("")

90:     LogMe("103.5 in RsMe at the Start")
        ' strErrMsg is read by NoWorkoRM2: "450" shows a message and resumes, "110" shows a
        ' message and ends the run, and any other value is shown in the error report.
        strErrMsg = "103.5"

        ' A mail passed in from elsewhere skips the explorer entirely. Without one, the items come
        ' from the active explorer's selection, and an empty selection or a missing explorer ends
        ' the run with a message.
        If o_MailPassedIn Is Nothing Then
            ' If reading ActiveExplorer raises, TryAltExplorer sets blnUsealtExp and resumes at
            ' the next statement. The check below then substitutes gActivatedExplorer.
            On Error GoTo TryAltExplorer
104:        blnUsealtExp = False
            LogMe("103.6 in RsMe at the after if")

            strErrMsg = "103.51"

105:        objExp = golApp.ActiveExplorer
            LogMe("103.7 in RsMe at after obj, use alt " & blnUsealtExp)

106:        On Error GoTo NoWorkoRM2
107:        If blnUsealtExp Then
                LogMe("103.8 in RsMe at after obj, use alt " & blnUsealtExp)
                ' Reached only through the TryAltExplorer handler. The fallback explorer can
                ' itself be Nothing, which the next test catches.
                objExp = gActivatedExplorer
                LogMe("103.9 in RsMe at after obj, use alt " & blnUsealtExp)
            End If

            strErrMsg = "109"
            LogMe(strErrMsg & " exp is nothing? " & (objExp Is Nothing))
109:        If Not objExp Is Nothing Then
                strErrMsg = "110"
                LogMe(strErrMsg)
110:            objSel = objExp.Selection
                strErrMsg = "111"
112:            objCurFolder = objExp.CurrentFolder
                strErrMsg = "112"
113:            strFolderID = objCurFolder.StoreID
                strErrMsg = "114"
                ' Gets the currently selected items
114:            intSelCount = objSel.Count
                strErrMsg = "114b"
                LogMe(strErrMsg & " count: " & intSelCount)
            Else
148:            strErrMsg = "148"
                ' No explorer could be obtained from either source, so there is no selection to
                ' read and the run stops before any file is touched.
                MsgBox("There is no item open or selected.  Please select an item in Outlook.")
                Exit Sub
            End If

150:        If intSelCount = 0 Then
                ' An explorer with nothing selected would make objSel(1) fail below, so the run
                ' stops here.
                MsgBox("No Contact record, EMail or Calendar Appointment have been selected to add into Results.  Please select an Outlook item to QuickAdd.")
                Exit Sub
            End If
        End If

        LogMe("151 in RsMe no longer at Start")

        strErrMsg = "151"
152:    If Not GetResFiles(strResExeFile, strResXMLFile) Then
            LogMe("151B in RsMe GetResFiles failed")
154:        Exit Sub
        End If
        LogMe("154 in RsMe no longer at Start, xml file is: [" & strResXMLFile & "]")

        strErrMsg = "154"

        ' Index 0 of the save-message option decides whether each mail or post is also saved as a
        ' .MSG file next to the XML and referenced through a <MsgFile> tag.
        blnSaveAsPossible = IniTabData.opbSaveMsg(0)

        LogMe("155 in RsMe no longer at Start")

        strErrMsg = "155"
        ' Only the first item's class is read. Later mail-branch items are cast to MailItem or
        ' PostItem according to this class, not their own.
        If o_MailPassedIn Is Nothing Then
155:        lngMailClass = objSel(1).Class
        Else
157:        lngMailClass = o_MailPassedIn.Class
            intSelCount = 1 'if this is a mail not selected in explorer, set intselcount to one as there better be only ONE email selected
        End If

        LogMe("357 in RsMe no longer at Start")
        strErrMsg = "357"

        LogMe("360 (160) in RsMe no longer at Start " & lngMailClass)

        strErrMsg = "360"
160:    Select Case lngMailClass
            ' The mail branch first deletes both the e-mail XML file and its SIT sibling, so each
            ' run starts from empty files rather than appending to an earlier batch.
            Case 43, 45            'MailItem or PostItem

162:            If IniTabData.opbOutputTo(1) Then
163:                If DisplayMyMessage("[EMail_ValroRix]") Then Exit Sub
                End If

165:            If Not ConfirmQuickAdd("EMail", intSelCount) Then Exit Sub
                LogMe("400 in RsMe no longer at Start ")
                strErrMsg = "400"
167:            Call DeleteXMLFiles()

                LogMe("410 (167) in RsMe no longer at Start About to set SafeMail with Redemption")

                strErrMsg = "410"
170:            On Error GoTo NoRedempErr
                ' NoRedempErr guards only the creation of the first Redemption item. Its handler
                ' shows a message, and the sub then ends without writing anything.
                SafeMail = Redemption.RedemptionLoader.new_SafeMailItem()
                On Error GoTo NoWorkoRM2
172:            SafePost = Redemption.RedemptionLoader.new_SafePostItem()

                LogMe("420 (172) in RsMe SafeMail worked, about to loop")

                ' For each selected item, the loop reads the sender, subject, body and times,
                ' writes one record, and optionally saves a .MSG copy named after the same index.
                strErrMsg = "420"
175:
180:
181:            For l_intI = 1 To intSelCount
190:                strEMailClass = "EMailInActivity"
                    ' Every item starts as incoming. ItsASentMail can switch it to
                    ' "EMailOutActivity", which also changes the address written to the sent
                    ' mail's first recipient.
                    LogMe("430 (190) in RsMe in loop for EMailIn " & l_intI)
                    strErrMsg = "430"

                    ' This compares the batch class taken from item 1, so a post selected after a
                    ' mail is still cast to MailItem.
                    If lngMailClass = OlObjectClass.olMail Then
                        LogMe("440 (190) in RsMe in loop its a mail ")
                        strErrMsg = "440"

                        If o_MailPassedIn Is Nothing Then
                            LogMe("442 (300) in RsMe in loop passed in NOTHING ")
                            strErrMsg = "442"
300:                        objMail = objExp.Selection.Item(l_intI)
                        Else
                            LogMe("444 (300) in RsMe in loop passed in something ")
                            strErrMsg = "444"
                            ' A passed-in mail replaces the selection lookup. intSelCount was
                            ' forced to 1 earlier, so the loop runs once.
                            objMail = o_MailPassedIn
                        End If

                        LogMe("450 (320b) in RsMe in loop about to set safemail.item ")
                        strErrMsg = "450"
320:                    SafeMail.Item = objMail
                        LogMe("460 (330) in RsMe in loop about to set field CdoPR_Sender ")
330:                    strEMail = SafeMail.Fields(&HC1F001E)     'PR_SENDER_EMAIL_ADDRESS
                        LogMe("470 (331) in RsMe in loop about to set field CdoPR_Sender again ")
331:                    strEMail = SafeMail.Fields(&HC1F001E)
                        LogMe("470 (332) in RsMe in loop about to set field Address ")
                        ' Marks the Sender.Address read. If it raises, NoWorkoRM2 sees "332",
                        ' resumes at the next statement, and strEMail keeps the value read from
                        ' Fields.
                        strLineNumString = "332"
332:                    strEMail = SafeMail.Sender.Address
                        strLineNumString = "335"
                        LogMe("480 (335) in RsMe in loop prior to X500")
335:                    LogMe("482 (336) in RsMe in Setting F1")
336:                    objFolder = objMail.Parent
                        ' X500 re-opens the message through a Redemption RDO session. It returns
                        ' the sender's SMTP address and fills strRecipients with caret-terminated
                        ' addresses plus the first of them in strFirstRecipX5. On a lookup failure
                        ' it returns an empty string.
                        LogMe("484 (337) in RsMe in loop doing to X500")
337:                    strEMail = X500(objFolder.StoreID, objMail.EntryID, strRecipients, strFirstRecipX5)
                        LogMe("490 (339) in RsMe in Did X500")
                        ' Only a passed-in mail falls back to the first configured address when
                        ' X500 yields nothing. A selected mail keeps the empty sender.
                        If strEMail = "" And Not o_MailPassedIn Is Nothing Then
339:                        strEMail = FirstUserEMailAddress()
                            LogMe("strEmail set to FUE: {" & strEMail & "}")
                        End If

                        LogMe("In RsultsMe strEmail is: {" & strEMail & "}")

340:                    strEMailSubj = objMail.Subject
350:                    strEMailBody = objMail.Body
355:                    strFromEMail = objMail.ReceivedTime
357:                    strX = objMail.SentOn
                        ' From here, errors are skipped instead of reaching NoWorkoRM2. A sent
                        ' time whose year is 1981 through 2120 replaces the received time. For
                        ' example, a year of 1980 or 4501 keeps ReceivedTime in strFromEMail.
                        On Error Resume Next
358:                    If Year(strX) <= 2120 And Year(strX) > 1980 Then strFromEMail = strX
360:                    strEntryID = objMail.EntryID
365:                    strStoreID = objMail.Parent.StoreID
467:                    strMileage = objMail.Mileage
400:                    If ItsASentMail(strEMail, objFolder.Name) Then
405:                        strEMailClass = "EMailOutActivity"
407:                        If SafeMail.Recipients.Count = 0 Then
                                ' An unaddressed sent mail ends the whole run, so later selected
                                ' items are not processed and the import is not launched.
                                MyMessageBox("You need to address your e-mail before you QuickAdd it", 1, "")
                                Exit Sub
                            End If

412:                        strEMail = SafeMail.Recipients.Item(1).Address
414:                        LogMe("It was sent, email now from SafeMail " & strEMail & " x5 recip: {" & strRecipients & "}")
                            ' A "/" marks an Exchange-style address. The first caret-separated
                            ' entry that X500 collected is used instead.
                            If InStr(strEMail, "/") > 0 Then
                                'We have an Exchange address
                                LogMe("Sent from Exchange, get from X500: [" & strRecipients & "]")
                                lngIdx = InStr(strRecipients & "^", "^")
                                If lngIdx > 1 Then
                                    strEMail = Left(strRecipients, lngIdx - 1)
                                    LogMe("  strEMail now [" & strEMail & "]")
                                End If
                            End If
420:
                        End If
425:
                    Else
                        ' Post items go through SafePost and are checked against folder name "x".
                        ' Only the configured address list (or the new-mail trigger) can therefore
                        ' mark them as sent.
                        If o_MailPassedIn Is Nothing Then
430:                        objPost = objExp.Selection.Item(l_intI)
                        Else
                            objPost = o_MailPassedIn
                        End If

440:                    SafePost.Item = objPost
444:                    strEMail = SafePost.Fields(&HC1F001E)

446:                    strEMailBody = objPost.Body
448:                    strFromEMail = objPost.ReceivedTime
450:                    strFromEMail = objPost.SentOn

453:                    strEMailSubj = objPost.Subject
456:                    strEntryID = objPost.EntryID
458:                    strStoreID = objPost.Parent.StoreID

460:                    strMileage = objPost.Mileage

470:                    If ItsASentMail(strEMail, "x") Then
475:                        strEMailClass = "EMailOutActivity"
477:                        strEMail = SafePost.Recipients.Item(1).Address
480:
                        End If
                    End If

                    ' A keep-in-touch reply goes to the SIT file instead of the e-mail file. A
                    ' declined repeat (2) writes to neither, but the .MSG copy below is still
                    ' saved. The e-mail file gets its header with its first record; later
                    ' records are appended.
                    intStayInTouchResult = StayInTouch(strSITTouchTemplate, strEMailBody, strEMailSubj, strResXMLFile, strEntryID, strStoreID, strMileage)
                    LogMe("StayInTouch returned: " & intStayInTouchResult & "  (0=not StayInTouch, 1=Do It, 2=Don't do it because done before)")
                    If intStayInTouchResult > 0 Then
                        If intStayInTouchResult = 1 Then blnAddedHLToXML = True
                    Else
500:                    Call WriteXMLEMailFile(strResXMLFile, strEMailClass, strFromEMail, strEMailSubj, strEMail, strEMailBody, l_intI, blnSaveAsPossible)
                        ' Records that the e-mail file holds at least one record, so the closing
                        ' "*EOF*" record is written after the loop.
                        blnAddedToXML = True
                    End If

505:                If blnSaveAsPossible Then
510:                    strMsgFile = MakeMsgFileName(strResXMLFile, l_intI)

                        ' An older .MSG with the same name is removed first, with delete errors
                        ' ignored. MyDoEvents lets Outlook process pending work before SaveAs.
                        If Dir(strMsgFile) <> "" Then
                            On Error Resume Next
                            Kill(strMsgFile)
                            On Error GoTo NoWorkoRM2
                            MyDoEvents()
                        End If

515:                    If lngMailClass = 43 Then
520:                        objMail.SaveAs(strMsgFile, OlSaveAsType.olMSG)
525:
                        Else
530:                        objPost.SaveAs(strMsgFile, OlSaveAsType.olMSG)
535:
                        End If
                        ' Success of SaveAs is judged only by the file existing afterwards. A
                        ' missing file produces a message but does not stop the loop.
                        MyDoEvents()  'at the end of each save
                        If Dir(strMsgFile) = "" Then
                            MsgBox("Image of item # " & l_intI & " was not able to be saved as " & strMsgFile & ".  You may want to try this again.")
                        End If
550:
                    End If
574:
575:
                Next

                ' Mode 3 appends both the </DMARequest> and </XML> closers. On "*EOF*" the other
                ' arguments are not written, so passing the last item's values has no effect.
                If blnAddedToXML Then
577:                WriteXMLEMailFile(strResXMLFile, "*EOF*", strFromEMail, strEMailSubj, strEMail, strEMailBody, 3)
                End If

                ' The SIT file is closed separately with write mode 3 and only when StayInTouch
                ' reported a new keep-in-touch record.
                If blnAddedHLToXML Then
578:                WriteXMLStayInTouch(strResXMLFile, "*EOF*", "", 3, "", "")
                End If

                ' If every item was a declined repeat, neither file received a record and the
                ' import executable is not started.
                If blnAddedToXML Or blnAddedHLToXML Then
580:                Call ShellToExe()
                End If

600:
            ' Contacts: item 1 is a contact by definition of this branch, so its index 1 always
            ' creates the file. Later non-contact items get a message and are left out. A
            ' distribution list's DLName is appended to the message.
            Case 40
                LogMe("RMC 002")
665:            If Not ConfirmQuickAdd("Contact", intSelCount) Then Exit Sub
                LogMe("RMC 010")
670:            SafeContact = Redemption.RedemptionLoader.new_SafeContactItem()
                LogMe("RMC 020")
680:            For l_intI = 1 To intSelCount
                    LogMe("RMC 030")
                    ' Each item's own class is checked here, unlike the mail branch.
                    If objSel(l_intI).Class = OlObjectClass.olContact Then
                        LogMe("RMC 033")
710:                    objContact = objExp.Selection.Item(l_intI)
720:                    SafeContact.Item = objContact
730:                    Call OutputContactItems(SafeContact, objContact, strResXMLFile, l_intI)
                    Else
                        LogMe("RMC 039")
                        strLineNumString = ""
                        If objSel(l_intI).Class = OlObjectClass.olDistributionList Then strLineNumString = objSel(l_intI).DLName
                        MsgBox("Groups or other non-contact items will not be added via QuickAdd. " & strLineNumString)
                    End If
                Next

                LogMe("RMC 060")
740:            Call WriteXMLEMailFile(strResXMLFile, "*EOF*", "", "", "", "", 3) 'do not substitute for the DMA line, Result.exe will do that
                ' The selection count passed to ShellToExe is used only in its error message.
                LogMe("RMC 070")
750:            Call ShellToExe(intSelCount)
                LogMe("RMC 080")

            ' Appointments: a web-output setting can halt through DisplayMyMessage, and a
            ' confirmation can cancel before any file is written.
            Case 26 'appointment

760:            If IniTabData.opbOutputTo(1) Then
765:                If DisplayMyMessage("[CalAppt_ValroRix]") Then Exit Sub
                End If

790:            If Not ConfirmQuickAdd("Appointment", intSelCount) Then Exit Sub

800:            SafeAppointment = Redemption.RedemptionLoader.new_SafeAppointmentItem()
                ' The folder obtained is the default Contacts folder, not a calendar.
                ' OutputAppointmentItems searches it first to find the e-mail address of an
                ' appointment's linked contact.
                objSession = golApp.GetNamespace("MAPI")
                objCalFolder = objSession.GetDefaultFolder(OlDefaultFolders.olFolderContacts)
805:            For l_intI = 1 To intSelCount
                    ' Non-appointment items are skipped silently. blnRecurring is set by any
                    ' recurring appointment, and the recurrence note is shown once after the loop.
                    If objSel(l_intI).Class = OlObjectClass.olAppointment Then
810:                    objAppt = objExp.Selection.Item(l_intI)
820:                    SafeAppointment.Item = objAppt
830:                    Call OutputAppointmentItems(SafeAppointment, objAppt, strResXMLFile, l_intI, objCalFolder, blnRecurring, strFolderID)
                    End If
                Next

835:            If blnRecurring Then Call DisplayMyMessage("[RECURRANCE]")

840:            Call WriteXMLEMailFile(strResXMLFile, "*EOF*", "", "", "", "", 3)
850:            Call ShellToExe(intSelCount)

            ' Tasks are refused here, so OutputTaskItems is not reached from this path.
            Case 48
                MsgBox("Results QuickAdd does not currently import Tasks into Results.  Please select an Appointment to Import into Results.")
                Exit Sub

            Case Else

                ' The prompt shows the unsupported item's class number to the user.
                strLineNumString = "QuickAdd only works on EMails or Contacts or Calendar Appointments." & vbCrLf & vbCrLf & _
                    "The selected item is class # " & objSel(1).Class
                strLineNumString = strLineNumString & ".  Please pick one of the supported Outlook items. "
                strLineNumString = UCase(InputBox(strLineNumString, "QuickAdd ID Message"))

                strLineNumString = ""

                If Len(strLineNumString) <> 0 Then
                    lngMailClass = 0
                    If strLineNumString = "E" Then lngMailClass = 43
                    If strLineNumString = "C" Then lngMailClass = 40
                    If strLineNumString = "A" Then lngMailClass = 26
                    If lngMailClass = 0 Then
                        MsgBox("Please enter 'E' or 'C' or 'A'.  Please try again")
                    Else
                        strLineNumString = "Class_" & Trim(Str(objSel(1).Class))
                        Call MySaveSetting("", "Init", strLineNumString, Trim(Str(lngMailClass)))
                    End If
                Else
                    GoTo NNN
                End If

        End Select
NNN:
        Exit Sub

' Resumes at the statement after the failed ActiveExplorer read, with the flag set so the fallback
' explorer is used.
TryAltExplorer:
        blnUsealtExp = True
        LogMe("Trapped problem in line 105, trying alternate explorer")
        Resume Next

' Central handler. Err.Erl is the last numeric line label passed before the error. A label of 105
' to 110 gives reinstall instructions, and a failed Sender.Address read ("332") resumes silently.
' Breadcrumb "450" shows a notice and resumes, and "110" asks for a new selection. Anything else
' shows an error report and, if the error text mentions a closed item, saves the active
' inspector's current item.
NoWorkoRM2:
        LogMe("In NoWorkoRM2 " & strErrMsg)
        LogMe("In NoWorkoRM2 " & Err.Erl & " " & Err.Number & " [" & Err.Description & "]")
        If Err.Erl >= 105 And Err.Erl <= 110 Then
            Xtx = "QuickAdd is having a problem communicating with Outlook.  Please un-install the QuickAdd com add-in and re-install it.  "
            Xtx = Xtx & "For pre 2009 version, use:  Tools, Options, Other Tab, Advanced Options button, Com Add Ins button.  "
            Xtx = Xtx & "Highlight Results QuickAdd and then click Remove.  Then click Add.  QuickAdd should be in the dropdown list -- otherwise "
            Xtx = Xtx & "browse to it.  Click OK.  Make sure the checkbox in the list is checked for QuickAdd.  Click OK until you are back to the normal "
            Xtx = Xtx & "Outlook screen.   If this doesn't fix the problem, please report exception 105, " & Err.Description & " to support@crm-vendor.example "
            MyMessageBox(Xtx, 1, "")
        Else
            LogMe("In NoWorkoRM2  D1")
            ' strLineNumString keeps "332" after the Sender.Address step, so this resume also
            ' covers later errors in the same loop pass.
            If Err.Erl = 332 Or strLineNumString = "332" Then
                Resume Next
            End If

            LogMe("In NoWorkoRM2  D10")
            ' Breadcrumb "450" is set just before SafeMail.Item is assigned. Resuming lets the
            ' loop continue after the user answers Outlook's prompts.
            If strErrMsg = "450" Then
                MsgBox("3.10b Redempion not working -- please respond appropriately to the Outlook security messages")
                Resume Next
            End If

            ' "110" is set before the selection is read from the explorer, so a failure there ends
            ' the run instead of reporting an exception.
            If strErrMsg = "110" Then
                MsgBox("3.10b You probably need to select something legal.  Please try again (110).")
                Exit Sub
            End If

            LogMe("In NoWorkoRM2  F1")

            Xtx = "3.10b Report the following RM Data Exception to Support@crm-vendor.example:  " & Err.Description & " " & Err.Erl & " l_intI=" & l_intI & "  Item Class=" & lngMailClass
            If Not objMail Is Nothing Then Xtx = Xtx & vbCrLf & " Subj, Old From: [" & objMail.Subject & "][" & strEMail & "] "
            Xtx = Xtx & " Line # string: " & strErrMsg

            Xtx = InputBox(Xtx, "", strTime)
            ' The active inspector's current item is saved, and its caption and subject are shown
            ' to the user.
            If InStr(Err.Description, "has been closed ") > 0 Then
                objInsp = golApp.ActiveInspector
                LogMe("In NoWorkoRM2  F10")
                objInsp.CurrentItem.Save()
                MyMessageBox("Active inspector's caption, subj is: " & objInsp.Caption & ", " & objInsp.CurrentItem.Subject, 1, "")
            End If
        End If

        LogMe("In NoWorkoRM2 Exiting")
        Exit Sub

' Reached only when creating the first Redemption item fails. After the message the sub ends.
NoRedempErr:
        MsgBox("Your Redemption could not be found.  Please contact Fernvale Labs " & vbCrLf & Err.Description)
    End Sub


    ''' <summary>
    ''' Writes a one-record request for a blank activity. The first call, with mode 1, writes the
    ''' header and, because strWhat is "AddAppointment", leaves out the &lt;DMARequest&gt; opener;
    ''' its empty time becomes the fixed placeholder date. The close therefore uses mode 2 so no
    ''' &lt;/DMARequest&gt; is written. The empty path is resolved again inside each call because
    ''' the parameter is ByVal.
    ''' </summary>
    Public Sub CBAddActivity(ByVal Ctrl As Microsoft.Office.Core.CommandBarButton, ByVal CancelDefault As Boolean)
        Dim strResXMLFile As String

        strResXMLFile = ""
        If ConfirmQuickAdd("blank activity record", 1) Then
            Call WriteXMLEMailFile(strResXMLFile, "AddAppointment", "", "", "", "", 1)
            Call WriteXMLEMailFile(strResXMLFile, "*EOF*", "", "", "", "", 2)
            Call ShellToExe()
        End If

    End Sub


    ''' <summary>
    ''' Keeps everything up to and including the last backslash. For example, "C:\Data\Res.ini"
    ''' gives "C:\Data\", and a name without any backslash gives "".
    ''' </summary>
    Public Function StripPath(ByVal strFile As String) As String
        Dim intNN As Integer
        intNN = InStrRev(strFile, "\")
        If intNN > 0 Then
            StripPath = Left(strFile, intNN)
        Else
            StripPath = ""
        End If
    End Function


    ''' <summary>
    ''' Chooses the local or web executable from option index 0. It builds the XML path from the INI
    ''' file's folder and the user ID: INI "C:\D\R.ini" with user "JS" gives
    ''' "C:\D\ResultsQuickAdd_JS.XML". Replacing "QuickAdd" with "SIT" in that name gives the
    ''' keep-in-touch file. The result is set to True at the start and stays True when the handler
    ''' runs.
    ''' </summary>
    Public Function GetResFiles(ByRef l_strExeFile As String, ByRef l_strXMLFile As String) As Boolean
        Dim strIniFile As String
        Dim strUser As String

        GetResFiles = True
10:     If IniTabData.opbOutputTo(0) Then
12:         l_strExeFile = IniTabData.txtResultsExe
15:
        Else
18:         l_strExeFile = IniTabData.txtResultsWebExe
20:
        End If

        ' Only the XML path construction is covered by the handler. The executable path above is
        ' read without a handler.
        On Error GoTo GRFErr
30:     strIniFile = IniTabData.txtResultsIni
32:     strIniFile = StripPath(strIniFile)
34:     strUser = IniTabData.txtResultsUser
36:     l_strXMLFile = strIniFile & "ResultsQuickAdd_" & strUser & ".XML"

        On Error GoTo 0
        Exit Function

GRFErr:
        MsgBox("GRF: Please check the Results QuickAdd Configuration and fix the .ini file setting. " & Err.Erl)
    End Function

    ''' <summary>
    ''' r_intNumOut 1 truncates the file and writes the header, as does a record written while the
    ''' file is missing; any other value appends. On "*EOF*",
    ''' 3 also closes DMARequest and 2 does not, so a file whose header skipped DMARequest
    ''' (AddAppointment) must be closed with 2. r_strXMLFile is ByVal, so a path resolved here is
    ''' not returned and each call resolves it again.
    ''' </summary>
    Public Sub WriteXMLEMailFile(ByVal r_strXMLFile As String, ByVal strWhat As String, _
           ByVal strTime As String, ByVal strSubject As String, ByVal strFrom As String, _
           ByVal strBody As String, ByVal r_intNumOut As Short, _
           Optional ByVal v_blnSaveAsMsg As Boolean = False)

        '1 = start file
        '2 = last file
        '3 = last file, closing the DMA request
        Dim intFile As Short
        Dim strTmp As String
        Dim strMsgFile As String
        Dim strResFile As String = ""


        On Error GoTo WXEFErr
        Dim v_strResultsPath As Object = MyIniFile("")

1000:   If r_strXMLFile = "" Then
1020:       Call GetResFiles(strResFile, r_strXMLFile)
1040:
        End If

1100:   intFile = FreeFile()
1110:   If r_intNumOut = 1 Or (strWhat <> "*EOF*" And Dir(r_strXMLFile) = "") Then
1120:       Call FileOpen(intFile, r_strXMLFile, OpenMode.Output)
1130:       PrintLine(intFile, "<XML>")
1140:       Call WriteXMLString(intFile, "<WebService>", IniTabData.txtWebService)
1150:       Call WriteXMLString(intFile, "<DoWhat>", strWhat)
1160:
1170:       strTmp = IIf(IniTabData.opbEditCal(0), "Y", "N")
1180:       Call WriteXMLString(intFile, "<EditEach>", strTmp)
1190:
1200:       strTmp = IIf(IniTabData.opbEditUpd(0), "Y", "N")
1210:       Call WriteXMLString(intFile, "<EditEachUpdate>", strTmp)
1212:       WriteXMLString(intFile, "<SaveBody>", IIf(IniTabData.opbSaveBody(0), "Y", "N"))
            ' The four activity defaults are written only in the header, once per file.
            WriteXMLString(intFile, "<NoActivity>", IniTabData.txtNoActivity)
            WriteXMLString(intFile, "<ActivityStatus>", IniTabData.txtActivityStatus)
            WriteXMLString(intFile, "<ActivityAssignedTo>", IniTabData.txtActivityAssignTo)
            WriteXMLString(intFile, "<ActivityCompleted>", IniTabData.txtActivityCompleted)

1220:
1230:       If strWhat <> "AddAppointment" Then
1240:           PrintLine(intFile, "<DMARequest requestID=""551149"" statusCode=""0""> ")
1250:
            End If
1260:
        Else
1270:       Call FileOpen(intFile, r_strXMLFile, OpenMode.Append)
1280:
        End If

        'WRITE EMAIL STUFF
1300:   If strWhat <> "*EOF*" Then
1310:       PrintLine(intFile, "<AnEMail>")
            ' An empty time is written as a fixed placeholder date. Any other value goes through
            ' CDate, so text that cannot be parsed as a date raises and goes to WXEFErr.
            If strTime <> "" Then
1320:           Call WriteXMLString(intFile, "<Time>", Format(CDate(strTime), "MMMM dd, yyyy HH:mm:ss"))
            Else
                Call WriteXMLString(intFile, "<Time>", Format(CDate("01/01/1980"), "MMMM dd, yyyy HH:mm:ss"))
            End If
1330:       Call WriteXMLString(intFile, "<Subject>", strSubject)
1340:       Call WriteXMLString(intFile, "<From>", strFrom)
            ' Option index 1 blanks the body, while the header's <SaveBody> flag is taken from
            ' index 0.
            If IniTabData.opbSaveBody(1) Then strBody = ""
1350:       Call WriteXMLString(intFile, "<Body>", strBody)

1360:       Call WriteXMLString(intFile, "<DoWhat>", strWhat)

1400:       If v_blnSaveAsMsg Then
1410:           strMsgFile = MakeMsgFileName(r_strXMLFile, r_intNumOut)
1420:           Call WriteXMLString(intFile, "<MsgFile>", strMsgFile)
1600:
            End If
2100:       PrintLine(intFile, "</AnEMail>")
2200:
        Else
2400:       If r_intNumOut = 3 Then
2410:           PrintLine(intFile, "</DMARequest>")
2420:
            End If
2460:       PrintLine(intFile, "</XML>")
2470:
        End If

2490:   Call FileClose(intFile)

        Exit Sub
' Resume Next continues after the failed statement. One bad value is reported but the remaining
' tags and the FileClose still run.
WXEFErr:
        MsgBox("Problem writing XML: " & ErrorToString() & " " & Err.Erl & " File: " & r_strXMLFile)
        Resume Next
    End Sub


    ''' <summary>
    ''' Writes three lines: the tag, the encoded value, and a closing tag made by inserting "/"
    ''' after the first "&lt;". For example, "&lt;Subject&gt;" closes as "&lt;/Subject&gt;" and
    ''' "&lt;::EntryID&gt;" as "&lt;/::EntryID&gt;". The caller's string is not altered, because
    ''' only this ByVal copy is encoded.
    ''' </summary>
    Public Sub WriteXMLString(ByVal bu As Short, ByVal r_strTag As String, ByVal r_strValue As String)
        Dim intNum As Short
        PrintLine(bu, r_strTag)
        PrintLine(bu, EncodeSpecialCharacters(r_strValue))

        intNum = InStr(r_strTag, "<")
        PrintLine(bu, Left(r_strTag, intNum) & "/" & Mid(r_strTag, intNum + 1))
    End Sub

    ''' <summary>
    ''' Puts the form above all non-topmost windows. FLAGS keeps the form's size and position, and
    ''' the return value is not checked.
    ''' </summary>
    Public Sub MakeTopMost(ByVal Me2 As System.Windows.Forms.Form)
        Dim l_lngRetVal As Long

        l_lngRetVal = SetWindowPos(Me2.Handle.ToInt32, HWND_TOPMOST, _
        0, 0, 0, 0, FLAGS)

    End Sub

    Public Sub PBF()
10:
11:
13:
14:
15:
16:
17:
18:
19:
20:
        On Error Resume Next
    End Sub



    ''' <summary>
    ''' Builds the command line from the executable path, user, password and INI path, plus "-QA=Y",
    ''' then starts it. With option 9 the user picks one of five stored INI settings, and the user
    ''' ID and password are read for that choice. For example, entering "3" reads key "ResIniFile3",
    ''' while "1" maps to the unnumbered key "ResIniFile".
    ''' </summary>
    Public Sub ShellToExe(Optional ByVal r_intSelCount As Integer = 0)
        Dim strResExeFilePath As String = ""
        Dim strIni As String
        Dim resData As String
        Dim input As String
        Dim strPW As String
        Dim tmp As String
        Dim strUser As String
        Dim strResXMLFile As String = ""
        Dim strWTF As String
        Dim strXX As String

        If Not (g_intDefaultIniOptionNo = 9) Then
            strUser = IniTabData.txtResultsUser
            strPW = IniTabData.txtResultsPW
            strIni = IniTabData.txtResultsIni
        Else
            resData = MyIniFile("")
            tmp = "Which INI file would you like to use, 1 through 5: " & vbCrLf
            tmp = tmp & "   1) " & MyGetSetting(g_con_strAppName, "Init", "ResIniFile", "C:\Results_Data\Results2010.Ini", resData, False) & vbCrLf
            tmp = tmp & "   2) " & MyGetSetting(g_con_strAppName, "Init", "ResIniFile2", "C:\Results_Data\Results2010.Ini", resData, False) & vbCrLf
            tmp = tmp & "   3) " & MyGetSetting(g_con_strAppName, "Init", "ResIniFile3", "C:\Results_Data\Results2010.Ini", resData, False) & vbCrLf
            tmp = tmp & "   4) " & MyGetSetting(g_con_strAppName, "Init", "ResIniFile4", "C:\Results_Data\Results2010.Ini", resData, False) & vbCrLf
            tmp = tmp & "   5) " & MyGetSetting(g_con_strAppName, "Init", "ResIniFile5", "C:\Results_Data\Results2010.Ini", resData, False)

            input = "0"

            ' Repeats until the entry's numeric value is 1 through 5. An empty entry or Cancel
            ' leaves without starting anything.
            While Val(input) < 1 Or Val(input) > 5
                input = InputBox(tmp, "Select the INI file to use for this QuickAdd")
                If input = "" Then Exit Sub
                ' Int truncates a fractional entry, so "2.7" becomes "2". Val and Trim turn the
                ' number back into plain text for the key suffix.
                input = Trim(Val(Int(input)))
            End While
            ' The first INI setting is stored under a key with no number, so its suffix is empty.
            If input = "1" Then input = ""
            strUser = GetResultsUserID(resData, input, False)
            strPW = GetResultsPW(resData, input)
            strIni = MyGetSetting(g_con_strAppName, "Init", "ResIniFile" & input, "C:\Results_Data\Results2010.Ini", resData, False)

        End If

        LogMe("STE 020")

        ' Only the executable path is needed here. The XML path appears only in the error message.
        GetResFiles(strResExeFilePath, strResXMLFile)

        LogMe("STE 040")

        strWTF = strResExeFilePath
        strWTF = strWTF & " /UserID:" & strUser
        strWTF = strWTF & " /PW:" & strPW
        strWTF = strWTF & " / -INI=" & strIni
        strWTF = strWTF & " -QA=Y"

        ' Test setups are recognised by install folder, user ID or a configured address. They get
        ' the command line on the clipboard and a Yes/No prompt before running.
        If InStr(My.Application.Info.DirectoryPath, "\QuicAddTest\") > 0 Or _
                Left(UCase(strUser), 9) = "QATEST001" Or UCase(strUser) = "QATESTADMIN" Or _
                InStr(IniTabData.txtEMails, "QTESTER@EXAMPLE") > 0 Then
            System.Windows.Forms.Clipboard.SetText(strWTF)
            If MyMessageBox("Run shell to Import (on clipboard)" & vbCrLf & "[" & strWTF & "] (XML is in INI file dir)", 4, "") = vbNo Then Exit Sub
        End If

        LogMe("STE 090")
        On Error GoTo ShellErr
        ' Style 1 starts the program in a normal window with focus. Shell returns without waiting
        ' for the import to finish.
        Call Shell(strWTF, 1)
        LogMe("STE 100")

        Exit Sub

ShellErr:
        ' Error 53 is "file not found", meaning the configured executable path does not exist.
        If Err.Number = 53 Then
            strXX = InputBox("Can't find Results executable.  Please check your QuickAdd Configuration: " & strResExeFilePath)
        Else
            strXX = InputBox("Problem in Shell u822: (" & r_intSelCount & ") " & Err.Description & " " & Err.Erl & "  XML in " & strResXMLFile, "QuickAdd DLL", strWTF)
        End If
    End Sub

    ''' <summary>
    ''' Decides the direction of a mail. The upper-cased sender is searched for inside the
    ''' upper-cased configured address list, and a folder name containing "SENT" also counts as
    ''' sent. Because InStr finds an empty string at position 1, an empty sender counts as sent.
    ''' </summary>
    Public Function ItsASentMail(ByVal r_strFrom As String, _
           ByVal v_strFolderName As String) As Boolean
        Dim strResFolderPath As String
        Dim strEMails As String

        strResFolderPath = MyIniFile("")

        ItsASentMail = False

        r_strFrom = UCase(Trim(r_strFrom))
        strEMails = UCase(IniTabData.txtEMails)

        ' An empty list becomes "x", which is too short and triggers the configuration prompt
        ' below.
        If strEMails = "" Then strEMails = "x"
        LogMe("SENT/Received determination: [" & r_strFrom & "] [" & strEMails & "] [ " & v_strFolderName & "]")
        If InStr(strEMails, r_strFrom) > 0 Or InStr(UCase(v_strFolderName), "SENT") > 0 Then ItsASentMail = True
        ' The reminder appears only for received mail when the configured list is under five
        ' characters.
        If Len(strEMails) < 5 And Not ItsASentMail Then MsgBox("Please put your e-mail address into the QuickAdd Configuration on the second tab.")

        ' The new-mail trigger overrides a "received" result. It never turns a "sent" result into
        ' received.
        If Not ItsASentMail And g_blnNewMailTrigger Then ItsASentMail = True

    End Function

    Public Function FirstUserEMailAddress() As String
        Dim strEMail As String = Trim(IniTabData.txtEMails)
        strEMail = Left(strEMail, InStr(strEMail & vbCr, vbCr) - 1)
        Return strEMail
    End Function

    ''' <summary>
    ''' Writes one &lt;AContact&gt; record. Index 1 creates the file with an "AddContact" header,
    ''' and any other index appends. The XML path is ByRef, so a path resolved here goes back to the
    ''' caller. Folder ancestry is written as &lt;Parent1&gt;, &lt;Parent2&gt; and so on, followed
    ''' by &lt;ParentCount&gt;. OCIErr reports an error and continues with the next field.
    ''' </summary>
    Public Sub OutputContactItems(ByRef SafeContact As Global.Redemption.SafeContactItem, ByRef objContact As ContactItem, ByRef r_strXMLFile As String, ByRef r_intNumOut As Short)
        Dim l_strAddr As String
        Dim l_strCit As String
        Dim l_strSt As String
        Dim l_strZip As String
        Dim l_strCntr As String
        Dim intFile As Short
        Dim strResFile As String = ""
        Dim strTmp As String
        Dim strParentName As String
        Dim l_strEMail As String
        Dim f As Object
        Dim intI As Int16

        On Error GoTo OCIErr
        Dim v_strResultsPath As String = MyIniFile("")

        ' Resolved only when the caller passed an empty path. ResultsMe always passes the path it
        ' already built.
        If r_strXMLFile = "" Then
            Call GetResFiles(strResFile, r_strXMLFile)
        End If

        intFile = FreeFile()
        If r_intNumOut = 1 Then
            Call FileOpen(intFile, r_strXMLFile, OpenMode.Output)
            PrintLine(intFile, "<XML>")
            Call WriteXMLString(intFile, "<WebService>", IniTabData.txtWebService)
            Call WriteXMLString(intFile, "<DoWhat>", "AddContact")
            strTmp = IIf(IniTabData.opbEditCal(0), "Y", "N")
            Call WriteXMLString(intFile, "<EditEach>", strTmp)
            strTmp = IIf(IniTabData.opbEditUpd(0), "Y", "N")
            Call WriteXMLString(intFile, "<EditEachUpdate>", strTmp)
            strTmp = IIf(IniTabData.opbMatchEMail(0), "Y", "N")
            Call WriteXMLString(intFile, "<MatchEMails>", strTmp)
            PrintLine(intFile, "<DMARequest requestID=""551149"" statusCode=""0""> ")
        Else
            Call FileOpen(intFile, r_strXMLFile, OpenMode.Append)
        End If

        PrintLine(intFile, "<AContact>")
        Call WriteXMLString(intFile, "<FullName>", objContact.FullName)
        Call WriteXMLString(intFile, "<FirstName>", objContact.FirstName)
        Call WriteXMLString(intFile, "<LastName>", objContact.LastName)
        Call WriteXMLString(intFile, "<MiddleName>", objContact.MiddleName)
        Call WriteXMLString(intFile, "<Title>", objContact.Title)
        Call WriteXMLString(intFile, "<Suffix>", objContact.Suffix)
        Call WriteXMLString(intFile, "<EntryID>", objContact.EntryID)
        Call WriteXMLString(intFile, "<StoreID>", objContact.Parent.StoreID)
        f = objContact.Parent
        ' Walks up from the contact's folder. The loop stops when the next parent is named "MAPI"
        ' or reading its name raises, which SkipThis turns into "MAPI". For example, a contact in
        ' "Contacts" under "Mailbox" gives Parent1 "Contacts", Parent2 "Mailbox" and ParentCount
        ' 2.
        intI = 0
        Do
            intI = intI + 1
            Call WriteXMLString(intFile, "<Parent" & intI & ">", f.Name)
            f = f.Parent
            ' The special handler covers only the Name read, so hitting the top of the tree ends
            ' the walk instead of showing an error.
            On Error GoTo SkipThis
            strParentName = f.Name
            On Error GoTo OCIErr
        Loop Until UCase(strParentName) = "MAPI"
        Call WriteXMLString(intFile, "<ParentCount>", CStr(intI))

        Call WriteXMLString(intFile, "<PhoneBusiness>", objContact.BusinessTelephoneNumber)
        Call WriteXMLString(intFile, "<PhoneHome>", objContact.HomeTelephoneNumber)
        Call WriteXMLString(intFile, "<PhoneCell>", objContact.MobileTelephoneNumber)
        Call WriteXMLString(intFile, "<PhoneCar>", objContact.CarTelephoneNumber)
        Call WriteXMLString(intFile, "<PhoneFax>", objContact.BusinessFaxNumber)
        Call WriteXMLString(intFile, "<PhonePager>", objContact.PagerNumber)
        Call WriteXMLString(intFile, "<PhoneOther>", objContact.OtherTelephoneNumber)
        Call WriteXMLString(intFile, "<WebSite>", objContact.BusinessHomePage)
        Call WriteXMLString(intFile, "<Categories>", objContact.Categories)

        Call WriteXMLString(intFile, "<CompanyName>", objContact.CompanyName)
1:      Call WriteXMLString(intFile, "<ContactID>", objContact.CustomerID)
        ' CustomerID is written under two tags, and OrganizationalIDNumber under two more just
        ' below.
        Call WriteXMLString(intFile, "<CustomterID>", objContact.CustomerID)
        Call WriteXMLString(intFile, "<AssociateID>", objContact.OrganizationalIDNumber)
        Call WriteXMLString(intFile, "<OrganizationalID>", objContact.OrganizationalIDNumber)
        Call WriteXMLString(intFile, "<FileAs>", objContact.FileAs)
        ' StripEndCrLF removes trailing spaces and line breaks from the notes before encoding.
        Call WriteXMLString(intFile, "<Notes>", StripEndCrLF(objContact.Body))
        ' The first e-mail address is read through the Redemption wrapper instead of the Outlook
        ' item.
        l_strEMail = SafeContact.Email1Address
2:      Call WriteXMLString(intFile, "<EMailAddress>", l_strEMail)

3:      Call WriteXMLString(intFile, "<JobTitle>", objContact.JobTitle)
        Call WriteXMLString(intFile, "<ContactSource>", IniTabData.txtDfltSource)
        Call WriteXMLString(intFile, "<ContactType>", IniTabData.txtDfltContactType)

        ' Business fields are passed as read. The home fields below go through NullB, which turns
        ' a DBNull into "".
        l_strAddr = objContact.BusinessAddress
        l_strCit = objContact.BusinessAddressCity
        l_strSt = objContact.BusinessAddressState
        l_strZip = objContact.BusinessAddressPostalCode
        l_strCntr = objContact.BusinessAddressCountry
8:      Call WriteXMLContactAddress("Business", l_strAddr, l_strCit, l_strSt, l_strZip, l_strCntr, intFile)

9:      l_strAddr = NullB(objContact.HomeAddress)
10:     l_strCit = NullB(objContact.HomeAddressCity)
11:     l_strSt = NullB(objContact.HomeAddressState)
12:     l_strZip = NullB(objContact.HomeAddressPostalCode)
13:     l_strCntr = NullB(objContact.HomeAddressCountry)
14:     Call WriteXMLContactAddress("Home", l_strAddr, l_strCit, l_strSt, l_strZip, l_strCntr, intFile)

        PrintLine(intFile, "</AContact>")
        Call FileClose(intFile)

        Exit Sub
' Makes the loop condition true so the ancestry walk ends at the first parent whose name cannot be
' read.
SkipThis:
        strParentName = "MAPI"
        Resume Next
' After the message, Resume Next continues with the next field, so the record is still closed and
' the file released.
OCIErr:
        MsgBox("There was an error in the OCI " & Err.Number & " " & Err.Erl & " " & ErrorToString())
        Resume Next
    End Sub

    ''' <summary>
    ''' Writes the full address, three &lt;AddrLineN&gt; tags split on CRLF, then city, state,
    ''' postal code and country. Splitting stops at an empty line or at a line starting with the
    ''' city. For example, "1 Main St", "Suite 2", "Springfield, IL" with city "Springfield" gives
    ''' lines "1 Main St", "Suite 2" and "".
    ''' </summary>
    Public Sub WriteXMLContactAddress(ByVal r_strWhat As String, ByVal r_strAddr As String, _
            ByVal r_strCity As String, ByVal r_strState As String, _
            ByVal r_strZip As String, ByVal r_strCountry As String, ByVal bu As Short)
        Dim ss As Short
        Dim strTmp As String
        Dim intNPos As Short
        On Error GoTo WXCAErr

        PrintLine(bu, "<" & r_strWhat & "Address>")
        Call WriteXMLString(bu, "<FullAddress>", r_strAddr)

1:      For ss = 1 To 3
2:          intNPos = InStr(r_strAddr & vbCrLf, vbCrLf)
3:          strTmp = Left(r_strAddr, intNPos - 1)

5:          If strTmp = "" Or (r_strCity <> "" And Left(strTmp, Len(r_strCity)) = r_strCity) Then
6:              strTmp = ""
            Else
                ' The consumed line and its CRLF are removed so the next pass reads the following
                ' line. Once a line is rejected, the text is left as is and every later pass also
                ' writes "".
                r_strAddr = Mid(r_strAddr, intNPos + 2)
7:
            End If
8:          Call WriteXMLString(bu, "<AddrLine" & ss & ">", strTmp)
        Next

0:      Call WriteXMLString(bu, "<City>", r_strCity)
        Call WriteXMLString(bu, "<State>", r_strState)
        Call WriteXMLString(bu, "<PostalCode>", r_strZip)
        Call WriteXMLString(bu, "<Country>", r_strCountry)
        PrintLine(bu, "</" & r_strWhat & "Address>")
        Exit Sub
WXCAErr:
        MsgBox("There was an error in WXCA " & Err.Number & " " & Err.Erl & " " & ErrorToString())
        Resume Next
    End Sub

    ''' <summary>
    ''' Returns "" for a database null and otherwise the value converted to String.
    ''' </summary>
    Public Function NullB(ByRef r_strTx As Object) As String
        If IsDBNull(r_strTx) Then Return "" Else Return r_strTx
    End Function

    ''' <summary>
    ''' Escapes a value for the XML files and also changes the caller's variable, because the
    ''' parameter is ByRef. "&amp;" is replaced first so the ampersands of later entities are not
    ''' escaped again. For example, "a&lt;b &amp; c" gives "a&amp;lt;b &amp;amp; c".
    ''' </summary>
    Public Function EncodeSpecialCharacters(ByRef r_strVlu As String) As String
        Dim l_lngI As Long
        Dim l_intV As Integer

        On Error GoTo ESCErr
        ' Order matters: running this after the other replacements would turn "&lt;" into
        ' "&amp;lt;".
        r_strVlu = Replace(r_strVlu, "&", "&amp;")
        r_strVlu = Replace(r_strVlu, "'", "&apos;")
        r_strVlu = Replace(r_strVlu, """", "&quot;")
        r_strVlu = Replace(r_strVlu, "<", "&lt;")
        r_strVlu = Replace(r_strVlu, ">", "&gt;")
        ' These two lines map two specific single characters to a hyphen and a plain space.
        r_strVlu = Replace(r_strVlu, Chr(183), "-")
        r_strVlu = Replace(r_strVlu, Chr(160), " ")
        ' Each CRLF becomes numeric character references followed by a real line break. The line
        ' breaks therefore remain as data and the output stays readable line by line.
        r_strVlu = Replace(r_strVlu, vbCrLf, "&#13;&#10;" & vbCrLf)

20:     For l_lngI = 1 To Len(r_strVlu)
22:         l_intV = Asc(Mid(r_strVlu, l_lngI, 1))
24:
26:         If (l_intV < 32 Or l_intV > 9127) And l_intV <> 10 And l_intV <> 13 Then
28:             r_strVlu = Replace(r_strVlu, Chr(l_intV), "&H" & l_intV & ";")
30:
            End If
        Next
        EncodeSpecialCharacters = r_strVlu
        On Error GoTo 0
        Exit Function
' A failure shows the position and character code being examined. The function then ends without
' assigning a result.
ESCErr:
        If l_lngI > 0 Then
            MsgBox(Erl() & " Error encoding special characters: " & l_lngI & Asc(Mid(r_strVlu, l_lngI, 1)) & vbCrLf & Err.Description & " " & Len(r_strVlu))
        Else
            MsgBox(Erl() & " Error 2 encoding special characters " & l_lngI & vbCrLf & Err.Description & " " & Len(r_strVlu))
        End If
    End Function

    Public Sub ShowHideAddBlankActivity()
1000:
1010:
1020:
1030:
1040:
1050:
1060:
1070:
1080:
1090:
1100:
1110:
1120:
        Exit Sub
SHAAErr:
        LogMe("Error in ShowHideAdd " & Err.Number & " " & Err.Erl & vbCr & Err.Description)
        Resume Next
    End Sub

    ''' <summary>
    ''' Writes one &lt;ACalAppointment&gt; record. Index 1 creates the file with an
    ''' "AddCalAppointment" header and its own request ID, and any other index appends. The path is
    ''' ByVal here, so a path resolved here is not returned. The recurrence flag is ByRef and only
    ''' ever set to True. The contact folder is searched for the first linked contact's e-mail
    ''' address.
    ''' </summary>
    Public Sub OutputAppointmentItems(ByRef SafeAppointment As Global.Redemption.SafeAppointmentItem, ByRef objAppointment As AppointmentItem, ByVal r_strXMLFile As String, ByRef r_intNumOut As Short, ByRef r_objConFol As MAPIFolder, ByRef r_blnRecurring As Boolean, ByVal v_strFolderStoreID As String)
        Dim intIntVl As Short
        Dim intI As Short
        Dim objCont As ContactItem
        Dim strName As String
        Dim intFile As Short
        Dim strResFile As String = ""
        Dim strTmp As String
        Dim strStoreID As String
        Dim strColor As String
        Dim strUDP As String
        Dim v_strResultsPath As String

        On Error GoTo OAIErr
1:      v_strResultsPath = MyIniFile("")

        If r_strXMLFile = "" Then
2:          Call GetResFiles(strResFile, r_strXMLFile)
        End If

3:      intFile = FreeFile()
4:      If r_intNumOut = 1 Then
            Call FileOpen(intFile, r_strXMLFile, OpenMode.Output)
            PrintLine(intFile, "<XML>")
            Call WriteXMLString(intFile, "<WebService>", IniTabData.txtWebService)
            Call WriteXMLString(intFile, "<DoWhat>", "AddCalAppointment")
            strTmp = IIf(IniTabData.opbEditCal(0), "Y", "N")
            Call WriteXMLString(intFile, "<EditEach>", strTmp)
            strTmp = IIf(IniTabData.opbEditUpd(0), "Y", "N")
            Call WriteXMLString(intFile, "<EditEachUpdate>", strTmp)
            PrintLine(intFile, "<DMARequest requestID=""551156"" statusCode=""0""> ")
        Else
            Call FileOpen(intFile, r_strXMLFile, OpenMode.Append)
        End If

        PrintLine(intFile, "<ACalAppointment>")

10:     Call WriteXMLString(intFile, "<UserID>", IniTabData.txtResultsUser)
12:     Call WriteXMLString(intFile, "<Importance>", objAppointment.Importance)
14:     Call WriteXMLString(intFile, "<Mileage>", objAppointment.Mileage)
16:     Call WriteXMLString(intFile, "<Start>", objAppointment.Start)
18:     Call WriteXMLString(intFile, "<EntryID>", objAppointment.EntryID)
        ' If the appointment's parent folder cannot be read, FSErr uses the store ID of the folder
        ' that was current in the explorer.
        On Error GoTo FSErr
        strStoreID = objAppointment.Parent.StoreID
        ' From here to the user-property section, a field whose read raises is skipped. Its tag is
        ' not written at all, because the whole WriteXMLString statement is skipped.
        On Error Resume Next
19:     Call WriteXMLString(intFile, "<StoreID>", strStoreID)
20:     Call WriteXMLString(intFile, "<FStoreID>", v_strFolderStoreID)
22:     Call WriteXMLString(intFile, "<Duration>", objAppointment.Duration)
23:     Call WriteXMLString(intFile, "<AllDayEvent>", objAppointment.AllDayEvent)
25:     Call WriteXMLString(intFile, "<Categories>", objAppointment.Categories)
26:     Call WriteXMLString(intFile, "<Location>", objAppointment.Location)
        Call WriteXMLString(intFile, "<MeetingStatus>", objAppointment.MeetingStatus)
        Call WriteXMLString(intFile, "<Resources>", objAppointment.Resources)
        Call WriteXMLString(intFile, "<BillingInformation>", objAppointment.BillingInformation)
28:     strColor = GetApptColorLabel(objAppointment, SafeAppointment)
29:     Call WriteXMLString(intFile, "<Label>", strColor)
30:     Call WriteXMLString(intFile, "<Subject>", objAppointment.Subject)
        Call WriteXMLString(intFile, "<Body>", objAppointment.Body)
        Call WriteXMLString(intFile, "<Sensitivity>", objAppointment.Sensitivity)
        Call WriteXMLString(intFile, "<ReminderSet>", objAppointment.ReminderSet)
        Call WriteXMLString(intFile, "<ReminderMinutesBeforeStart>", objAppointment.ReminderMinutesBeforeStart)
40:     Call WriteXMLString(intFile, "<RecurranceState>", objAppointment.RecurrenceState)
42:     Call WriteXMLString(intFile, "<Companies>", objAppointment.Companies)
44:     Call WriteXMLString(intFile, "<Importance>", objAppointment.Importance)

46:     Call WriteXMLString(intFile, "<IsRecurring>", objAppointment.IsRecurring)
        ' Any recurring appointment in the batch sets the caller's flag, and ResultsMe shows the
        ' recurrence note once after the loop.
        If objAppointment.IsRecurring Then r_blnRecurring = True

48:     Call WriteXMLString(intFile, "<RecipientCount>", objAppointment.Recipients.Count)
        For intI = 1 To objAppointment.Recipients.Count
50:         Call WriteXMLString(intFile, "<RecipientName" & intI & ">", objAppointment.Recipients.Item(intI).Name)
52:         Call WriteXMLString(intFile, "<RecipientAddress" & intI & ">", objAppointment.Recipients.Item(intI).Address)
        Next
54:     Call WriteXMLString(intFile, "<ContactCount>", objAppointment.Links.Count)

        ' ContactCount reports every link, but only the first linked contact is looked up and
        ' written.
        If objAppointment.Links.Count = 0 Then
            intIntVl = 0
        Else
            intIntVl = 1
        End If

        ' Lookup order: the default Contacts folder's items, then its subfolders, then every
        ' folder of every store. Each step runs only when the previous one found nothing.
        For intI = 1 To intIntVl
            strName = objAppointment.Links.Item(intI).Name
56:         Call WriteXMLString(intFile, "<ContactName" & intI & ">", strName)
58:         m_strFind = "[FileAs] = """ & strName & """"

59:         objCont = r_objConFol.Items.Find(m_strFind)

            ' When RecurseFindContact finds nothing it returns Nothing, and the next test moves on
            ' to a search across every store.
            If objCont Is Nothing Then
                If Not r_objConFol.Folders Is Nothing Then
                    objCont = RecurseFindContact(r_objConFol.Folders)
                End If
            End If

62:         If objCont Is Nothing Then
64:             objCont = RecurseFindContact(golApp.GetNamespace("MAPI").Folders)
            End If

66:         If Not objCont Is Nothing Then
68:             Call WriteXMLString(intFile, "<ContactEMail" & intI & ">", objCont.Email1Address)
            End If
        Next
70:     Call WriteXMLString(intFile, "<ImportanceHL>", objAppointment.Importance)

80:     Call WriteXMLString(intFile, "<RequiredAttendees>", objAppointment.RequiredAttendees)
82:     Call WriteXMLString(intFile, "<OptinalAttendees>", objAppointment.OptionalAttendees)

        'User defined properties
        On Error Resume Next
        ' A missing user property makes the Value read raise. Under Resume Next, strUDP then stays
        ' "" and an empty tag is written.
        strUDP = ""
        strUDP = objAppointment.UserProperties("ContactID").Value
        On Error GoTo OAIErr
        Call WriteXMLString(intFile, "<ContactID>", strUDP)

        On Error Resume Next
        strUDP = ""
        strUDP = objAppointment.UserProperties("AssociateID").Value
        On Error GoTo OAIErr
        Call WriteXMLString(intFile, "<AssociateID>", strUDP)

        PrintLine(intFile, "</ACalAppointment>")

        Call FileClose(intFile)

        Exit Sub
OAIErr:
        MsgBox("There was an error in OCI " & Err.Number & " " & Err.Erl & " " & ErrorToString())
        Resume Next
' Substitutes the explorer folder's store ID and resumes at the statement after the failed read.
FSErr:
        strStoreID = v_strFolderStoreID
        Resume Next
    End Sub

    ''' <summary>
    ''' Depth-first search using the shared m_strFind filter. Each folder's items are searched
    ''' before its subfolders, and the first match is returned. Nothing is returned when no folder
    ''' matches. A Find that raises on a folder is ignored, so that folder counts as no match.
    ''' </summary>
    Public Function RecurseFindContact(ByVal r_objFolders As Outlook.Folders) As Outlook.ContactItem
        On Error GoTo RFCErr

        For Each o_objFolder As Outlook.MAPIFolder In r_objFolders
            ' Folders whose items cannot be searched with this filter raise here, and the error is
            ' skipped so the search continues.
            On Error Resume Next
            RecurseFindContact = o_objFolder.Items.Find(m_strFind)
            On Error GoTo RFCErr
            If Not RecurseFindContact Is Nothing Then Exit For
            If o_objFolder.Folders.Count > 0 Then
                RecurseFindContact = RecurseFindContact(o_objFolder.Folders)
                If Not RecurseFindContact Is Nothing Then Exit For
            End If
        Next

        Exit Function

RFCErr:
        MsgBox("RFCErr: " & Err.Erl & " " & Err.Description)
        Resume Next
    End Function


    ''' <summary>
    ''' Task counterpart of OutputAppointmentItems with an "AddTask" header. Unlike the appointment
    ''' writer, its XML path is ByRef and the linked contact's address goes under
    ''' &lt;RecipientEMailN&gt;. The same three-step contact lookup through m_strFind and
    ''' RecurseFindContact is used.
    ''' </summary>
    Public Sub OutputTaskItems(ByRef SafeTask As Global.Redemption.SafeTaskItem, ByRef objTask As TaskItem, ByRef r_strXMLFile As String, ByRef r_intNumOut As Short, ByRef r_objConFol As MAPIFolder)
        Dim intIntVl As Short
        Dim intI As Short
        Dim objCont As ContactItem
        Dim strName As String
        Dim intFile As Short
        Dim strResFile As String
        Dim strTmp As String
        Dim strUDP As String
        Dim v_strResultsPath As String

        On Error GoTo OTIErr
        v_strResultsPath = MyIniFile("")

        If r_strXMLFile = "" Then
            Call GetResFiles(strResFile, r_strXMLFile)
        End If

        intFile = FreeFile()
        If r_intNumOut = 1 Then
            Call FileOpen(intFile, r_strXMLFile, OpenMode.Output)
            PrintLine(intFile, "<XML>")
            Call WriteXMLString(intFile, "<WebService>", IniTabData.txtWebService)
            Call WriteXMLString(intFile, "<DoWhat>", "AddTask")
            strTmp = IIf(IniTabData.opbEditCal(0), "Y", "N")
            Call WriteXMLString(intFile, "<EditEach>", strTmp)
            PrintLine(intFile, "<DMARequest requestID=""551156"" statusCode=""0""> ")
        Else
            Call FileOpen(intFile, r_strXMLFile, OpenMode.Append)
        End If

        PrintLine(intFile, "<ATask>")

10:     Call WriteXMLString(intFile, "<UserID>", IniTabData.txtResultsUser)
12:     Call WriteXMLString(intFile, "<Importance>", objTask.Importance)
14:     Call WriteXMLString(intFile, "<Mileage>", objTask.Mileage)
16:     Call WriteXMLString(intFile, "<Start>", objTask.StartDate)
18:     Call WriteXMLString(intFile, "<Due>", objTask.DueDate)
22:     Call WriteXMLString(intFile, "<Categories>", objTask.Categories)
30:     Call WriteXMLString(intFile, "<Subject>", objTask.Subject)
32:     Call WriteXMLString(intFile, "<Body>", objTask.Body)
34:     Call WriteXMLString(intFile, "<Sensitivity>", objTask.Sensitivity)
36:     Call WriteXMLString(intFile, "<ReminderSet>", objTask.ReminderSet)
38:
42:     Call WriteXMLString(intFile, "<Companies>", objTask.Companies)
44:     Call WriteXMLString(intFile, "<Importance>", objTask.Importance)
46:     Call WriteXMLString(intFile, "<IsRecurring>", objTask.IsRecurring)

48:     Call WriteXMLString(intFile, "<RecipientCount>", objTask.Recipients.Count)
        For intI = 1 To objTask.Recipients.Count
50:         Call WriteXMLString(intFile, "<RecipientName" & intI & ">", objTask.Recipients.Item(intI).Name)
52:         Call WriteXMLString(intFile, "<RecipientAddress" & intI & ">", objTask.Recipients.Item(intI).Address)
        Next

54:     Call WriteXMLString(intFile, "<ContactCount>", objTask.Links.Count)

        If objTask.Links.Count = 0 Then
            intIntVl = 0
        Else
            intIntVl = 1
        End If

        For intI = 1 To intIntVl
            strName = objTask.Links.Item(intI).Name
56:         Call WriteXMLString(intFile, "<ContactName" & intI & ">", strName)
58:         m_strFind = "[FileAs] = """ & strName & """"

59:         objCont = r_objConFol.Items.Find(m_strFind)

            ' Subfolders of the given contact folder are searched before the search across every
            ' store.
            If objCont Is Nothing Then
                If Not r_objConFol.Folders Is Nothing Then
                    objCont = RecurseFindContact(r_objConFol.Folders)
                End If
            End If

62:         If objCont Is Nothing Then
64:             objCont = RecurseFindContact(golApp.GetNamespace("MAPI").Folders)
            End If

66:         If Not objCont Is Nothing Then
68:             Call WriteXMLString(intFile, "<RecipientEMail" & intI & ">", objCont.Email1Address)
            End If
        Next

80:
82:
        'User defined properties
        On Error Resume Next
84:     strUDP = ""
        strUDP = objTask.UserProperties("ContactID").Value
        On Error GoTo OTIErr
86:     Call WriteXMLString(intFile, "<ContactID>", strUDP)

        On Error Resume Next
        strUDP = ""
        strUDP = objTask.UserProperties("AssociateID").Value
        On Error GoTo OTIErr
        Call WriteXMLString(intFile, "<AssociateID>", strUDP)

        PrintLine(intFile, "</ATask>")

        Call FileClose(intFile)

        Exit Sub
OTIErr:
        MsgBox("There was an error in OCI " & Err.Number & " " & Err.Erl & " " & ErrorToString())
        Resume Next

    End Sub

    ''' <summary>
    ''' Reads the item's label number through the Redemption wrapper. A non-zero number looks up
    ''' that single caption, while zero skips the lookup and returns an unset string. strLab has
    ''' indexes 0 to 11 so GetCalLabelsCB can store a caption at the label's own number.
    ''' </summary>
    Public Function GetApptColorLabel(ByVal objAppt As AppointmentItem, ByVal safeAppt As Global.Redemption.SafeAppointmentItem) As String
        Dim strLab(11) As String
        Dim strCat As String
        Dim intLabNum As Integer
        ' CInt raises if the field's value cannot be converted to an integer.
        intLabNum = CInt(safeAppt.Fields(&H81780003))
        If intLabNum <> 0 Then strCat = GetCalLabelsCB(objAppt.Parent, strLab, intLabNum)
        Return strCat
    End Function

    ''' <summary>
    ''' Reads command-bar captions for control IDs 6850 to 6859 from an explorer on the folder, and
    ''' only when the folder holds appointments; any other folder gives "". Captions are joined with
    ''' ";" and the leading ";" is removed. The array is a reference, so captions written into it
    ''' are visible to the caller.
    ''' </summary>
    Public Function GetCalLabelsCB(ByVal objFolder As Microsoft.Office.Interop.Outlook.MAPIFolder, ByVal r_strLabels() As String, Optional ByVal r_intJustOne As Integer = 0) As String
        'The appointment "colour" is just a text label; the label number set on the item
        'is looked up against the captions of the label menu buttons.

        ' Requires a reference to Microsoft Office Object Library
        ' Requires a reference to Microsoft Outlook Object Library

        Dim arrMenus As Microsoft.Office.Core.CommandBars
        Dim objCB As Microsoft.Office.Core.CommandBarButton
        Dim objExplorer As Outlook.Explorer
        Dim intLab As Integer
        Dim intStart As Integer
        Dim intEnd As Integer
        Dim strRet As String
        Dim strTx As String
        ' Explorers and command bars exist only for the appointment-folder case, so the tidy-up
        ' below assigns Nothing to variables that may never have been set.
        If objFolder.DefaultItemType = Outlook.OlItemType.olAppointmentItem Then
            objExplorer = objFolder.GetExplorer
            arrMenus = objExplorer.CommandBars
            ' Zero reads all ten IDs. Label n reads only ID 6849 + n, so label 3 reads 6852.
            If r_intJustOne = 0 Then
                intStart = 6850 '1
                intEnd = 6859 '10
            Else
                intStart = 6850 + r_intJustOne - 1
                intEnd = intStart
            End If

            For intLab = intStart To intEnd
                objCB = arrMenus.FindControl(, intLab)
                If Not objCB Is Nothing Then
                    strRet = strRet & ";" & objCB.Caption
                    ' The caption is stored at the label's own number: ID 6852 goes to index 3.
                    r_strLabels(intLab - 6849) = objCB.Caption
                End If
            Next
        End If
        ' Mid from position 2 drops the leading separator: ";Important;Business" becomes
        ' "Important;Business", and an empty string stays "".
        strTx = Mid(strRet, 2)

        ' Tidy up
        arrMenus = Nothing
        objCB = Nothing
        objExplorer = Nothing
        GetCalLabelsCB = strTx
    End Function

    ''' <summary>
    ''' Removes trailing spaces, then trailing CRLF pairs together with the spaces before them.
    ''' "Note" followed by two CRLFs and two spaces becomes "Note". A lone CR or LF at the end is
    ''' kept.
    ''' </summary>
    Public Function StripEndCrLF(ByVal strTx As String) As String
        strTx = RTrim(strTx)

        ' RTrim removes only spaces, so the loop is needed to peel off each final CRLF pair.
        Do While Right(strTx, 2) = vbCrLf
            strTx = RTrim(Left(strTx, Len(strTx) - 2))
        Loop

        StripEndCrLF = strTx
    End Function



    ''' <summary>
    ''' Asks for confirmation only when the confirm option's index 0 is set, and otherwise returns
    ''' True. What text starting with "BLANK" gets the blank-activity wording. A count above 1 adds
    ''' "s": ("EMail", 3) asks about "3 Outlook EMails". Only the OK button confirms.
    ''' </summary>
    Public Function ConfirmQuickAdd(ByVal r_strWhat As String, ByVal r_lngCount As Long) As Boolean
        Dim strMsg As String
        ConfirmQuickAdd = True
        If IniTabData.obpConfirm(0) Then
            If UCase(Left(Trim(r_strWhat), 5)) <> "BLANK" Then
                strMsg = "Do you really want to transfer " & r_lngCount & " Outlook " & r_strWhat
                If r_lngCount > 1 Then strMsg = strMsg & "s"
                strMsg = strMsg & " into Results?"
            Else
                strMsg = "Do you really want to add a blank activity record to Results?"
            End If
            ConfirmQuickAdd = (MyMessageBox(strMsg, 1, "Results -- QuickAdd Confirmation") = vbOK)
        End If
    End Function

    ''' <summary>
    ''' Reads one INI value into a buffer of 200 spaces. Left keeps only the characters the API
    ''' reports copying, so a longer value is cut short. A missing key returns strDefault.
    ''' </summary>
    Public Function GetIniParam(ByVal IniFi As String, _
      ByVal App1 As String, _
      ByVal Param As String, _
      ByVal strDefault As String) As String

        '   Get the value of an entry in the INI files
        Dim strR As String
        Dim intI As Integer
        Dim intLen As Integer
        Dim value As String

        On Error GoTo GIPErr
21:     intI = 200
        ' The buffer must be allocated before the call because the API writes into it and does not
        ' allocate.
        strR = Space(intI)
31:     intLen = GetPrivateProfileString(App1, Param, strDefault, strR, intI, IniFi)
41:     value = Left(strR, intLen)
51:     GetIniParam = value

        Exit Function
GIPErr:
        MsgBox("There was an Error in GIP " & Err.Erl & " " & Err.Description & vbCrLf & _
            "App1: [" & App1 & "]" & vbCrLf & _
            "VSize, IniFi: " & intI & " [" & IniFi & "]" & vbCrLf & _
            "Param [" & Param & "]" & vbCrLf & _
            "Vlu: [" & strR & "] ")
        Resume Next
    End Function

    ''' <summary>
    ''' Shows a message once, always or not at all, and returns True when its info flags contain
    ''' "-HALT-". In web-output mode three messages are built in. Otherwise the message file is
    ''' located once and cached. The Static list of shown keys makes a "-ONCE-" message appear only
    ''' on the first request per key until "*reset*". For example, "[RECURRANCE]" in web mode is
    ''' shown the first time, and every call returns False.
    ''' </summary>
    Public Function DisplayMyMessage(ByVal r_strWhatMsg As String) As Boolean
        Static strMessagesDoneList As String
        Static strMessageFile As String
        Dim strInfo As String
        Dim strInfoMO As String

        DisplayMyMessage = False

        ' "*reset*" clears the cached file name and the list of shown keys, so "-ONCE-" messages
        ' appear again and the file is looked up again.
        If r_strWhatMsg = "*reset*" Then
            strMessageFile = ""
            strMessagesDoneList = ""
            Exit Function
        End If

        If IniTabData.opbOutputTo(1) Then
            Dim strX As String = UCase(Trim(r_strWhatMsg))

            If strX = "[RECURRANCE]" Then
                strInfo = "-ONCE-CONTINUE-"
                strInfoMO = "Note: QuickAdd will only Add to Results this Occurrence of the Recurring Appointment"
            ElseIf strX = "[CALAPPT_VALRORIX]" Then
                strInfo = "-ALWAYS-HALT-"
                strInfoMO = "ElriVia does not yet support Calendar transfer"
            ElseIf strX = "[EMAIL_VALRORIX]" Then
                strInfo = "-NEVER-CONTINUE-"
                strInfoMO = "Note: ElriVia only supports transferring 1 EMail per click"
            End If
        Else
            ' A failed lookup is not cached, so the next call tries again. It returns False
            ' without recording the key.
            If strMessageFile = "" Then
                strMessageFile = GetMessageFileName()
                If strMessageFile = "" Then Exit Function
            End If
            Call GetMessageFromFile(strMessageFile, r_strWhatMsg, strInfoMO, strInfo)
        End If

        ' "-ALWAYS-" shows every time. "-ONCE-" shows only when the key is not yet in the
        ' caret-delimited list; other flags show nothing.
        If InStr(strInfo, "-ALWAYS-") > 0 Or _
                (InStr(strInfo, "-ONCE-") > 0 And _
                InStr(strMessagesDoneList, "^" & r_strWhatMsg & "^") = 0) Then
            MsgBox(strInfoMO)
        End If
        DisplayMyMessage = (InStr(strInfo, "-HALT-") > 0)

        ' Keys are stored as "^key^" so one key cannot match part of another.
        If InStr(strMessagesDoneList, "^" & r_strWhatMsg & "^") = 0 Then strMessagesDoneList = strMessagesDoneList & "^" & r_strWhatMsg & "^"

    End Function


    Public Function GetMessageFileName() As String
        Dim strIniFi As String
        Dim strDataDir As String

        strIniFi = IniTabData.txtResultsIni
        If Not Dir(strIniFi) = "" Then
            strDataDir = GetIniParam(strIniFi, "General", "DIR_DATA", "")
            If strDataDir = "" Then
                MsgBox("The following INI File is missing the entry for DIR_DATA: " & strIniFi & ".  Please use the QuickAdd Configuration to select the proper Results INI file.")
                GoTo IMErr
            End If

            ' DIR_DATA is concatenated directly with the relative path, so the INI value must end
            ' with a backslash.
            GetMessageFileName = strDataDir & "XML\QAMessages.txt"
        Else
            MsgBox("The INI file provided on the QuickAdd Configuration screen: '" & strIniFi & "' was not found.")
            GoTo IMErr
        End If

        ' A missing INI file or DIR_DATA jumps to IMErr with no result assigned, and a missing
        ' message file is cleared to "". In every failure the caller receives an empty name.
        If Dir(GetMessageFileName) = "" Then
            MsgBox("QA Message file is missing: " & GetMessageFileName)
            GetMessageFileName = ""
        End If

IMErr:

    End Function

    ''' <summary>
    ''' Reads one entry from the message file. The entry is a line equal to the key, the next line
    ''' with the info flags, any lines up to "*START*", then message lines up to "*END*". For
    ''' example, "[X]", "-ONCE-CONTINUE-", "*START*", "Hello", "World", "*END*" gives info
    ''' "-ONCE-CONTINUE-" and message "Hello", CRLF, "World".
    ''' </summary>
    Public Sub GetMessageFromFile(ByVal s_strMessageFile As String, _
            ByVal r_strWhatMsg As String, _
            ByRef r_strMsg As String, _
            ByRef r_strInfo As String)


        Dim strTx As String
        r_strMsg = ""
        r_strInfo = ""

        Dim intFil As Short
        intFil = FreeFile()

        FileOpen(intFil, s_strMessageFile, OpenMode.Input, OpenAccess.Read, OpenShare.Shared)

        ' The key must match a whole line exactly, with the same case and no surrounding spaces.
        Do While Not EOF(intFil) And strTx <> r_strWhatMsg
            strTx = LineInput(intFil)
        Loop

        If strTx <> r_strWhatMsg Then
            MsgBox("Could not find message " & r_strWhatMsg & _
                    " in message file " & s_strMessageFile)
            Call FileClose(intFil)
        Else
            r_strInfo = LineInput(intFil)
            ' Lines between the info line and "*START*" are skipped. Here "*START*" and "*END*"
            ' are matched after trimming.
            Do While Trim(strTx) <> "*START*"
                strTx = LineInput(intFil)
            Loop
            strTx = LineInput(intFil)
            Do While Trim(strTx) <> "*END*"
                r_strMsg = r_strMsg & strTx & vbCrLf
                strTx = LineInput(intFil)
            Loop
            ' Removes the CRLF appended after the last message line. An entry with no message
            ' lines leaves an empty message.
            If Len(r_strMsg) <> 0 Then r_strMsg = Left(r_strMsg, Len(r_strMsg) - 2)
            Call FileClose(intFil)
        End If

    End Sub

    ''' <summary>
    ''' Appends one line, prefixed "^ ", to a fixed log file. "*START*" instead truncates the file
    ''' and writes a start line with the version. The empty handler means a logging failure never
    ''' interrupts the caller.
    ''' </summary>
    Public Sub LogMe(ByVal v_strTx As String)
        On Error GoTo LogMeErr
        Dim intFil As Short
        Dim strFil As String

        strFil = "c:\program files\Fernvale Labs\Results CRM 2010\qares.txt"
        ' This assignment replaces the previous one, so every log line goes to the file in the
        ' data folder.
        strFil = "c:\results_data\qares.txt"
        intFil = FreeFile()

        If v_strTx = "*START*" Then
            FileOpen(intFil, strFil, OpenMode.Output)
            PrintLine(intFil, "started 1.02 at " & Now() & "  " & strVer)
        Else
            FileOpen(intFil, strFil, OpenMode.Append)
            PrintLine(intFil, "^ " & v_strTx)
        End If

        'Close the file
        FileClose(intFil)
        Exit Sub
LogMeErr:
    End Sub

    ''' <summary>
    ''' Names the .MSG copy for one item. It drops the last four characters of the XML path, then
    ''' adds "_", the item number and the user ID. For example, "C:\D\ResultsQuickAdd_JS.XML" with
    ''' number 2 and user "JS" gives "C:\D\ResultsQuickAdd_JS_2JS.MSG". ResultsMe and
    ''' WriteXMLEMailFile call it with the same index, so the saved file and its &lt;MsgFile&gt; tag
    ''' agree.
    ''' </summary>
    Public Function MakeMsgFileName(ByVal v_strXMLFile As String, _
        ByVal v_intNum As Short) As String

        Dim strMsg As String

        ' Assumes a four-character extension such as ".XML". Str puts a leading space before
        ' positive numbers, which Trim removes.
        strMsg = Left(v_strXMLFile, Len(v_strXMLFile) - 4)
        strMsg = strMsg & "_" & Trim(Str(v_intNum))
        strMsg = strMsg & IniTabData.txtResultsUser
        strMsg = strMsg & ".MSG"

        MakeMsgFileName = strMsg
    End Function

    ''' <summary>
    ''' Checks that the configured INI file and executable exist, but only in local-output mode, and
    ''' returns True otherwise. Both checks always run, so both messages can appear. A Dir call that
    ''' raises, for example on an invalid path, is treated as not found.
    ''' </summary>
    Public Function ValidateFiles() As Boolean
        Dim l_strX As String

        ValidateFiles = True

        If IniTabData.opbOutputTo(0) Then
            On Error GoTo TestFilesErr
            l_strX = Dir(IniTabData.txtResultsIni, FileAttribute.Normal)
            On Error GoTo 0

            If l_strX = "" Then
                MsgBox("Please check the QuickAdd configuration and fix the .ini file setting. (" & IniTabData.txtResultsIni & ")")
                ValidateFiles = False
            End If

            On Error GoTo TestFilesErr
            l_strX = Dir(IniTabData.txtResultsExe, FileAttribute.Normal)
            On Error GoTo 0
            If l_strX = "" Then
                MsgBox("Please check the QuickAdd configuration and fix the .exe file setting. (" & IniTabData.txtResultsExe & ")")
                ValidateFiles = False
            End If
        End If

90:     Exit Function

TestFilesErr:
        l_strX = "" 'file not found
        Resume Next
    End Function


    ''' <summary>
    ''' Opens a Redemption RDO session on Outlook's own MAPI session and loads the message by entry
    ''' ID and store ID. It returns the sender's SMTP address. It fills strRecipients with
    ''' caret-terminated addresses and r_strX5FirstRecip with the first one. For example, recipients
    ''' a@x and b@y give "a@x^b@y^" and "a@x".
    ''' </summary>
    Public Function X500(ByVal v_strFolderID As String, _
            ByVal v_strEntryID As String, _
            ByRef strRecipients As String, _
            ByRef r_strX5FirstRecip As String) _
            As String

        Dim objSession As Global.Redemption.RDOSession
        Dim intI As Integer
        Dim objMail As Global.Redemption.RDOMail
        Dim objNS As Outlook.NameSpace
        Dim objRecipSetting As Object
        Dim objRecip As Object
        Dim strValu As String
        Dim strmsg2 As String
        Dim fr As Boolean

        On Error GoTo X5Err
5:      LogMe(" ")
        LogMe("-----------------------------------")

        LogMe(Now() & " X500 started... folder id/entry id[" & v_strFolderID & "][" & v_strEntryID & "]")

10:     objSession = Redemption.RedemptionLoader.new_RDOSession()
20:
21:     On Error GoTo x500setNS
22:     objNS = golApp.GetNamespace("MAPI")
        ' Reached only when GetNamespace raised. x500setNS set fr, and golApp is then replaced
        ' globally by the fallback explorer's application.
        On Error GoTo X5Err
        If fr Then
            LogMe(" Trapped by golap in x500, setting to application of " & gActivatedExplorer.Caption)
23:         golApp = gActivatedExplorer.Application
25:         objNS = golApp.GetNamespace("MAPI")
        End If

28:     objSession.MAPIOBJECT = objNS.MAPIOBJECT
30:     objMail = objSession.GetMessageFromID(v_strEntryID, v_strFolderID)
        strmsg2 = "X5 Subj, Sender Email, type and SMTP: [" & objMail.Subject & "] [" & _
                objMail.SenderEmailAddress & "]"

        LogMe(strmsg2)

40:     X500 = objMail.Sender.SMTPAddress

60:     strRecipients = ""
        r_strX5FirstRecip = ""

        LogMe("Count of recipients" & objMail.Recipients.Count)
70:     For Each objRecipSetting In objMail.Recipients

80:         objRecip = objRecipSetting.AddressEntry

            ' intI counts recipients only for the log lines.
            intI += 1

            If Not objRecip Is Nothing Then LogMe("=== Recip # " & intI & " ==== {" & objRecip.Name & "}")

            If objRecip Is Nothing Then
82:             strRecipients = strRecipients & "n/a^"
                LogMe("Then Path: AE Is Nothing")
            Else
84:             LogMe("Else Path: SMTPaddress = [" & objRecip.SMTPAddress & "] & asc: " & Asc(objRecip.SMTPAddress & " ") & " len: " & Len(objRecip.SMTPAddress))
85:             LogMe("Else Path: Address = [" & objRecip.Address & "] & asc: " & Asc(objRecip.Address & " ") & " len: " & Len(objRecip.Address))

                ' An empty SMTP address falls back to a raw property read through Fields. A
                ' recipient without an address entry is recorded as "n/a".
                If objRecip.SMTPAddress <> "" Then
                    strRecipients = strRecipients & objRecip.SMTPAddress & "^"
                Else
88:                 strValu = objRecipSetting.Fields(972947486)
89:                 LogMe("Else Morgan: [" & strValu & "]")
                    strRecipients = strRecipients & strValu & "^"
                End If
92:
            End If
            ' Set after the first recipient is appended, with its trailing caret removed. Later
            ' passes leave it unchanged.
            If r_strX5FirstRecip = "" Then r_strX5FirstRecip = Left(strRecipients, Len(strRecipients) - 1)
94:
        Next 'objRecip
210:
240:    LogMe("X500 done, x500, recip: [" & X500 & "] {" & strRecipients & "}")
250:    If strRecipients = "" Then
            ' An empty list becomes "IDK". The caret split in ResultsMe then yields "IDK" as an
            ' address.
            strRecipients = "IDK"
            LogMe("Set recip to IDL")
        End If

        Exit Function
X5Err:
        ' Failure to load the message (label 30) or to read its sender (label 40) returns "" with
        ' only a log line. The log marks this as normal for a mail not yet sent.
        If Err.Erl = 40 Or Err.Erl = 30 Then
            LogMe(Now() & " X500 set to blank, login problem UNLESS MAIL NOT YET SENT, THEN IT IS NORMAL. " & vbCrLf & "   erl, err: " & Err.Erl & " " & Err.Description)
            X500 = ""
        Else
            strmsg2 = "X500 Err (a): " & Err.Erl & " " & Err.Number & vbCrLf & Err.Description & vbCrLf & "folder id: [" & v_strFolderID & "]"
            LogMe(strmsg2)
            MsgBox(strmsg2)
        End If
        Resume Next

' Records the GetNamespace failure and resumes. The fallback code checks fr and uses the fallback
' explorer.
x500setNS:
        fr = True
        Resume Next

    End Function


    ''' <summary>
    ''' Looks in DIR_DATA (default "c:\") for a user-specific template, then for a shared one. For
    ''' example, revision "0003" with user "JS" tries "Keep-In-Touch_Request_JS_0003.txt" and then
    ''' "Keep-In-Touch_Request_0003.txt". If neither exists it returns "".
    ''' </summary>
    Public Function FindTouchFile(ByVal v_strRevision As String, ByVal v_strBody As String) As String
        Dim strDataDir As String
        Dim strIniFi As String
        FindTouchFile = ""
        strIniFi = IniTabData.txtResultsIni

        LogMe("Trying to read data directory from INI file: [" & strIniFi & "]")

        strDataDir = GetIniParam(strIniFi, "General", "DIR_DATA", "c:\")

        Dim strUser As String = IniTabData.txtResultsUser

        FindTouchFile = strDataDir & "Keep-In-Touch_Request_" & strUser & "_" & v_strRevision & ".txt"

        ' The error message appears only when the body carries the template's revision marker
        ' text, so ordinary mails with a "file revision:" phrase stay silent.
        If Dir(FindTouchFile, FileAttribute.Normal) = "" Then
            FindTouchFile = strDataDir & "Keep-In-Touch_Request_" & v_strRevision & ".txt"
            If Dir(FindTouchFile, FileAttribute.Normal) = "" Then
                If InStr(v_strBody, "---> please do not change, file revision") > 0 Then MsgBox("Could not find the Keep-In-Touch Template file: " & FindTouchFile)
                FindTouchFile = ""
            End If
        End If

    End Function


    ''' <summary>
    ''' Recognises a keep-in-touch reply with IsItStayInTouch and, unless the user declines a
    ''' repeat, writes its SITData record itself. Val of the mileage field above zero marks a
    ''' contact already updated, so Val("") = 0 counts as first time. The body is passed ByVal, so
    ''' the replacement of Chr(160) by a space does not reach the caller.
    ''' </summary>
    Public Function StayInTouch(ByVal v_strTouchTemplate As String, ByVal v_strBody As String, ByVal v_strSubject As String, ByVal v_strXMLFile As String, ByVal v_strEntryID As String, ByVal v_strStoreID As String, ByVal v_strMileage As String) As Integer
        'Returns 0 if not StayInTouch
        'Returns 1 if you are to do it
        'Returns 2 if you previously did it and you don't want to do it again

        v_strBody = Replace(v_strBody, Chr(160), " ", 1, -1, 0)

        Dim blnIsItStayInTouch As Boolean

        LogMe("SITSVILLE 100 ")
        Call IsItStayInTouch(v_strTouchTemplate, v_strBody, v_strSubject, blnIsItStayInTouch)
        LogMe("SITSVILLE 200 " & blnIsItStayInTouch)

        If Not blnIsItStayInTouch Then
            StayInTouch = 0
        Else
            StayInTouch = 1

            ' A positive mileage makes the user confirm. Answering No returns 2, and nothing is
            ' written to either file.
            If Val(v_strMileage) > 0 Then
                Dim l_strMsg As String
                l_strMsg = "The Keep-In-Touch message for this Contact (ID #" & v_strMileage & ") was previously updated.  " & _
                        "Do you really want to update the corresponding Results Contact record again?"
                l_strMsg = l_strMsg & vbCrLf & vbCrLf & Left(v_strBody, 250) & "..."
                If MsgBox(l_strMsg, MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                    StayInTouch = 2
                End If
            End If

            ' Only a first-time or confirmed reply reaches the writer. Mode 0 appends a SITData
            ' block, creating the header if the SIT file is empty.
            If StayInTouch = 1 Then
                LogMe("SITSVILLE 800 WRiting XML")
                Call WriteXMLStayInTouch(v_strXMLFile, v_strTouchTemplate, v_strBody, 0, v_strEntryID, v_strStoreID)
                LogMe("SITSVILLE 900 Writing XML")
            End If
        End If

    End Function


    ''' <summary>
    ''' Always answers False in web-output mode. The body must contain "file revision:" naming an
    ''' existing template. The template's first line, with an optional "Subject:" prefix, must
    ''' appear in the mail subject, ignoring case. The value after the label in front of {CONTACTID}
    ''' on the template line must be a number above zero.
    ''' </summary>
    Public Sub IsItStayInTouch(ByRef r_strTouchTemplate As String, ByVal v_strBody As String, ByVal v_strSubject As String, ByRef funcValue As Boolean)
        Dim strTouchRev As String
        Dim intI As Short
        Dim intStartPos As Integer
        Dim strTx As String
        Dim strEM As String
        Dim strDataBeforeField As String
        Dim strDataAfterField As String
        Dim strEmailData As String

        funcValue = False

        If IniTabData.opbOutputTo(1) Then Exit Sub ' Not applicable

        ' Without a revision marker, the method leaves before any file is opened, so there is
        ' nothing to close.
        intStartPos = InStr(v_strBody, "file revision:")

        If intStartPos = 0 Then Exit Sub

        ' Skips the 14-character label and one space and takes four characters: "file revision:
        ' 0003" gives "0003".
        strTouchRev = Mid(v_strBody, intStartPos + 15, 4)

        r_strTouchTemplate = FindTouchFile(strTouchRev, v_strBody)
        If r_strTouchTemplate = "" Then Exit Sub

        intI = FreeFile()

        Call FileOpen(intI, r_strTouchTemplate, OpenMode.Input, OpenAccess.Read, OpenShare.Shared)

        strTx = LineInput(intI)

        strTx = Trim(strTx)
        ' The subject text is compared after trimming. An empty first line makes InStr return 1,
        ' so any subject matches.
        If UCase(Left(strTx, 8)) = "SUBJECT:" Then strTx = Trim(Mid(strTx, 9))

        ' On a subject mismatch the template is closed without further reading.
        If InStr(UCase(v_strSubject), UCase(strTx)) > 0 Then
            strEM = "x"
            ' Reads until the first line containing {CONTACTID}. If no line has it, strEM holds
            ' the last line and the test below fails.
            Do While Not EOF(intI) And InStr(UCase(strEM), "{CONTACTID}") = 0
                strEM = LineInput(intI)
            Loop

            On Error GoTo IISITErr
410:        If InStr(UCase(strEM), "{CONTACTID}") > 1 Then
420:            strDataBeforeField = WhatIsLeftOf("{CONTACTID}", strEM, strDataAfterField)
440:            strEmailData = FindDataInEMail(v_strBody, strDataBeforeField, strDataAfterField)
450:
460:            funcValue = (Val(strEmailData) > 0)
470:
            End If 'not found stay in touch
        End If 'not a match

        ' Closes the template on every path that opened it, including a failed match.
        Call FileClose(intI)

        Exit Sub
IISITErr:
        MsgBox("Unexpected error in IsItStayInTouch " & Err.Number & Err.Erl & vbCrLf & ErrorToString())
        Resume Next

    End Sub

    ''' <summary>
    ''' Given a template line and a field such as "{CONTACTID}", returns the label text after the
    ''' previous "}" (or the line start) and puts in r_strToRight the text after the field, up to
    ''' the next "{". For example, "Name: {FIRST} ID: {CONTACTID} end" gives left "ID:" and right
    ''' "end". The field search ignores case, and both results are trimmed.
    ''' </summary>
    Public Function WhatIsLeftOf(ByVal v_strField As String, _
              ByVal v_strLine As String, ByRef r_strToRight As String) As String

        Dim strToLeft As String
        Dim l_intI As Integer
        Dim l_intII As Integer

        l_intI = InStr(UCase(v_strLine), UCase(v_strField))
        l_intII = l_intI + Len(v_strField)

        strToLeft = Left(v_strLine, l_intI - 1)

        ' Cuts away earlier fields, so only the label directly in front of this field is used.
        l_intI = InStrRev(strToLeft, "}")
        If l_intI > 0 Then strToLeft = Mid(strToLeft, l_intI + 1)

        ' An empty right side tells FindDataInEMail to stop at the end of the line.
        r_strToRight = Trim(Mid(v_strLine, l_intII))
        l_intI = InStr(r_strToRight, "{")
        If l_intI > 0 Then r_strToRight = Trim(Left(r_strToRight, l_intI - 1))
        WhatIsLeftOf = Trim(strToLeft)
    End Function

    ''' <summary>
    ''' Finds the left label in the body, or failing that its first four characters. It returns the
    ''' trimmed text up to the right label or, if the right label is empty, to the end of the line.
    ''' It then advances the ByRef body to where the value ended, so successive calls read fields in
    ''' template order. For example, body "ID: 42" then CRLF and "Name: Ann", with left "ID:" and
    ''' right "", returns "42".
    ''' </summary>
    Public Function FindDataInEMail(ByRef r_strBody As String, _
              ByVal v_strToLeft As String, _
              ByVal v_strToRight As String) As String

        Dim l_lngI As Long
        Dim l_lngII As Long
        Dim lngJ As Long
        Dim strDcm As String

        On Error GoTo FDIErr

10:     l_lngI = InStr(r_strBody, v_strToLeft)
15:     If l_lngI = 0 Then
20:         l_lngI = InStr(r_strBody, Left(v_strToLeft, 4))
22:         If l_lngI = 0 Then
                LogMe("FDIE I can't find [" & v_strToLeft & "] in " & vbCrLf & r_strBody)
                Exit Function
            End If
25:         For lngJ = l_lngI To Math.Min(l_lngI + 50, Len(r_strBody))
                strDcm = strDcm & Asc(Mid(r_strBody, lngJ, 1)) & " "
            Next lngJ
30:
35:
        End If

40:     r_strBody = Mid(r_strBody, l_lngI + Len(v_strToLeft))

45:
50:     If v_strToRight = "" Then
            ' With no right label the value ends at the earlier of CR and LF. When the body has
            ' neither, the value runs to the end of the body.
            l_lngI = InStr(r_strBody, vbCr)
            l_lngII = InStr(r_strBody, vbLf)
            If l_lngII > 0 And (l_lngI = 0 Or l_lngII < l_lngI) Then
                l_lngI = l_lngII
            End If
        Else
55:         l_lngI = InStr(r_strBody, v_strToRight)
        End If

60:
65:     If l_lngI = 0 Then l_lngI = Len(r_strBody) + 1

70:     FindDataInEMail = Trim(Left(r_strBody, l_lngI - 1))
72:     LogMe("Found Data: [" & FindDataInEMail & "]")
75:     r_strBody = Mid(r_strBody, l_lngI)
        ' Without a match for the label or its prefix, the function returns before assigning a
        ' result and the body is left unchanged.
        Exit Function
' Logs and shows the remaining body, then ends with no result assigned.
FDIErr:
        LogMe("FDIErr: " & Err.Description & Err.Erl & vbCrLf & r_strBody)
        MsgBox("Why is there an FDIErr: " & Err.Description & " " & Err.Erl & " body is now" & vbCrLf & r_strBody)
    End Function

    ''' <summary>
    ''' Appends to the SIT sibling of the XML file and writes the "StayInTouch" header when the file
    ''' is empty. Mode 0 writes a SITData block: the entry and store IDs, then one tag per {Field}
    ''' in the template, valued from the body in field order. Mode 3 appends the closers. The body
    ''' is ByVal, so each block starts reading from the full body.
    ''' </summary>
    Public Sub WriteXMLStayInTouch(ByVal v_strXMLFile As String, ByVal v_strTouchTemplate As String, ByVal v_strBody As String, ByVal v_intWriteWhat As Short, ByVal v_strEntryID As String, ByVal v_strStoreID As String)
        Dim intFile As Short
        Dim intTemp As Short
        Dim strTx As String
        Dim strEMailData As String
        Dim strTmp As String
        Dim intCurPos As Integer
        Dim strResFile As String
        Dim intNEndPos As Integer
        Dim strDataName As String
        Dim strLeft As String
        Dim strRight As String

        Dim v_strResultsPath As Object = MyIniFile("")

        If v_strXMLFile = "" Then
            Call GetResFiles(strResFile, v_strXMLFile)
        End If

        ' "ResultsQuickAdd_JS.XML" becomes "ResultsSIT_JS.XML", the same name that DeleteXMLFiles
        ' removes.
        v_strXMLFile = Replace(v_strXMLFile, "QuickAdd", "SIT")

        intFile = FreeFile()
        Call FileOpen(intFile, v_strXMLFile, OpenMode.Append)

        ' Append mode keeps earlier records. A zero length means a new or emptied file that still
        ' needs its header.
        If LOF(intFile) = 0 Then
            PrintLine(intFile, "<XML>")
            Call WriteXMLString(intFile, "<WebService>", IniTabData.txtWebService)
            Call WriteXMLString(intFile, "<DoWhat>", "StayInTouch")
            strTmp = IIf(IniTabData.opbEditCal(0), "Y", "N")
            Call WriteXMLString(intFile, "<EditEach>", strTmp)
            strTmp = IIf(IniTabData.opbEditUpd(0), "Y", "N")
            Call WriteXMLString(intFile, "<EditEachUpdate>", strTmp)
            PrintLine(intFile, "<DMARequest requestID=""551149"" statusCode=""0""> ")
        End If

        ' Mode 0 writes one record per reply and mode 3 closes the file. Any other value writes
        ' nothing between the header check and the close.
        If v_intWriteWhat = 0 Then
            PrintLine(intFile, "<SITData>")

            intTemp = FreeFile()

            Call FileOpen(intTemp, v_strTouchTemplate, OpenMode.Input, OpenAccess.Read, OpenShare.Shared)

            Call WriteXMLString(intFile, "<::EntryID>", v_strEntryID)
            Call WriteXMLString(intFile, "<::StoreID>", v_strStoreID)

            Do While Not EOF(intTemp)
                strTx = LineInput(intTemp)
                intCurPos = InStr(strTx, "{")
                Do While intCurPos > 0
                    intNEndPos = InStr(intCurPos, strTx, "}")
                    ' The field name keeps its braces, e.g. "{FIRST}", so WhatIsLeftOf can locate
                    ' it on the line. The braces are removed for the tag name below.
                    strDataName = Mid(strTx, intCurPos, (intNEndPos - intCurPos + 1))
                    strLeft = WhatIsLeftOf(strDataName, strTx, strRight)
                    strEMailData = FindDataInEMail(v_strBody, strLeft, strRight)

                    strDataName = Mid(strDataName, 2, Len(strDataName) - 2)
                    ' Positions in " EMAIL EMAIL2 WEBSITE" are 2 for EMAIL, 8 for EMAIL2 and 15
                    ' for WEBSITE. Below 11 marks an e-mail field, and any match goes through
                    ' OffWithTheHyperlink first.
                    intNEndPos = InStr(" EMAIL EMAIL2 WEBSITE", UCase(strDataName))
                    If intNEndPos > 0 Then Call OffWithTheHyperlink(strEMailData, (intNEndPos < 11))
                    Call WriteXMLString(intFile, "<" & strDataName & ">", strEMailData)

                    ' The search resumes one character after the current "{", so the next field on
                    ' the same line is processed.
                    intCurPos = InStr(intCurPos + 1, strTx, "{")
                Loop
            Loop
            PrintLine(intFile, "</SitData>")
        ElseIf v_intWriteWhat = 3 Then
            PrintLine(intFile, "</DMARequest>")
            PrintLine(intFile, "</XML>")
        End If

        Call FileClose(intTemp)
        Call FileClose(intFile)

    End Sub

    ''' <summary>
    ''' Deletes the XML file and its SIT sibling if present. If the first delete fails, the handler
    ''' shows a message and ends the sub, so the SIT file is left in place.
    ''' </summary>
    Public Sub DeleteXMLFiles()
        Dim strResFi As String
        Dim strResXMLFile As String
        Call GetResFiles(strResFi, strResXMLFile)
        If Dir(strResXMLFile, FileAttribute.Normal) <> "" Then
            On Error GoTo DEAFErr
            Kill(strResXMLFile)
            On Error GoTo 0
        End If
        ' The SIT name comes from the same "QuickAdd" to "SIT" replacement used by
        ' WriteXMLStayInTouch.
        strResXMLFile = Replace(strResXMLFile, "QuickAdd", "SIT")
        If Dir(strResXMLFile, FileAttribute.Normal) <> "" Then
            On Error GoTo DEAFErr
            Kill(strResXMLFile)
            On Error GoTo 0
        End If
        Exit Sub
DEAFErr:
        MsgBox("Unable to delete " & strResXMLFile & ".  Please obtain proper rights and try again")
    End Sub

    ''' <summary>
    ''' Resolves an Exchange-style address through a temporary mail item and returns the Exchange
    ''' user's primary SMTP address. An unresolved address, or any error while reading it, returns
    ''' the input unchanged. The item is used only for resolution and is released afterwards.
    ''' </summary>
    Public Function fnGetSMTPAddress(ByRef ExchangeMailAddress As String) As String
        LogMe("  fnGetSMTP: [" & ExchangeMailAddress & "]")
        'get SMTP address from Exchange E-Mail Address
        Dim olApp As New Outlook.Application 'This Outlook application
        Dim olEmail As Outlook.MailItem  ' Create an e - mail
        olEmail = olApp.CreateItem(Outlook.OlItemType.olMailItem)
        ' Recipients are resolved after To is set, so Item(1) is the entry built from this
        ' address.
        olEmail.To = ExchangeMailAddress
2:      olEmail.Recipients.ResolveAll() 'check names and get email
4:      On Error Resume Next
5:      If olEmail.Recipients.Item(1).Resolved Then
7:          fnGetSMTPAddress = olEmail.Recipients.Item(1).AddressEntry.GetExchangeUser.PrimarySmtpAddress 'this changes to 'SMTP' address
9:          If Err.Number <> 0 Then fnGetSMTPAddress = ExchangeMailAddress
            LogMe("    Then: [" & fnGetSMTPAddress & "] " & Err.Number)
        Else
            fnGetSMTPAddress = ExchangeMailAddress
            LogMe("    Else: [" & fnGetSMTPAddress & "] not resolved")
        End If
        olEmail = Nothing
        olApp = Nothing
        LogMe("  fnGetSMTP done: [" & fnGetSMTPAddress & "]")
    End Function

    Public Sub OffWithTheHyperlink(ByRef l_strData As String, ByVal v_blnEMail As Boolean)
        Dim intI As Integer
        On Error GoTo WECErr
        LogMe("OWHyper: " & l_strData)
5600:   intI = InStrRev(l_strData, """")
5610:   If intI > 0 And UCase(Left(l_strData, 9)) = "HYPERLINK" Then
5620:       l_strData = Mid(l_strData, intI + 1)
5630:
        End If
        LogMe("OwHyper Now: " & l_strData)
        Exit Sub

WECErr:
        MsgBox("Error in HyperLink Removal " & Err.Description & Err.Erl & vbCrLf & Left(l_strData, 100))
        Resume Next
    End Sub

    ''' <summary>
    ''' Thin MsgBox wrapper. Button style 1 is OK/Cancel and 4 is Yes/No, and the pressed button
    ''' comes back as an Integer for comparison with vbOK or vbNo.
    ''' </summary>
    Public Function MyMessageBox(ByVal strTx As String, ByVal intButtons As Integer, Optional ByVal strTitle As String = "") As Integer
        MyMessageBox = MsgBox(strTx, intButtons, strTitle)
    End Function

    Public Sub MyDoEvents()
        System.Windows.Forms.Application.DoEvents()
    End Sub


    ''' <summary>
    ''' Shared configuration read throughout the module. Its option arrays must be allocated before
    ''' use, since indexing an unassigned array field raises. Index 0 of opbOutputTo selects the
    ''' local executable and index 1 the web path. For opbSaveBody, index 0 sets the header flag and
    ''' index 1 blanks bodies.
    ''' </summary>
    Public IniTabData As IniDataStructure

    ''' <summary>
    ''' Holds the configuration values as plain fields, with each option's choices kept in a Boolean
    ''' array.
    ''' </summary>
    Structure IniDataStructure
        Dim txtResultsUser As String
        Dim txtResultsExe As String
        Dim txtResultsPW As String
        Dim txtResultsWebExe As String
        Dim txtWebService As String
        Dim txtResultsIni As String
        Dim txtEMails As String
        Dim txtDfltSource As String
        Dim txtDfltContactType As String
        Dim chkPerNetworkID As Integer
        Dim opbSaveMsg() As Boolean
        Dim opbSaveBody() As Boolean
        Dim opbOutputTo() As Boolean
        Dim opbEditCal() As Boolean
        Dim opbEditUpd() As Boolean
        Dim opbMatchEMail() As Boolean
        Dim obpConfirm() As Boolean
        Dim opbQANewMsg() As Boolean
        Dim lblIniFile As String
        Dim blnLoaded As Boolean
        Dim txtNoActivity As String
        Dim txtActivityStatus As String
        Dim txtActivityAssignTo As String
        Dim txtActivityCompleted As String
    End Structure

End Module
End Namespace
