' Collects the Outlook items the user has selected, or one mail passed in, into XML request files
' and then starts an external import executable with Shell. ResultsMe is the entry point. The
' class of the first selected item picks one branch for the whole run, and that branch writes one
' record per item, passing the item's index. Index 1 (or, for mail, a missing file) truncates the
' file and writes the header; later indexes append, and a final "*EOF*" write closes the tags
' before ShellToExe runs. Mail bodies that match a Keep-In-Touch template go through StayInTouch
' into a separate SIT file instead. Settings come from the shared IniTabData, Outlook is reached
' through golApp, and LogMe appends a trace of every step.
Imports Outlook = Microsoft.Office.Interop.Outlook
Imports Microsoft.Office.Core

Namespace Global.QA_VSTO_2010
Module modOutlook
    ''' <summary>
    ''' The same "5.10b" text is also hard-coded in ResultsMe's error messages and in LogMe's start
    ''' line, so changing this constant does not update those strings.
    ''' </summary>
    Public Const strVer As String = "5.10b"
    Public strVerLabel As String = ""
    Public Const g_blnSitTest As Boolean = False
    Public g_button
    Public strWTF As String
    ''' <summary>
    ''' When True, ItsASentMail reports every mail as sent, so ResultsMe records it as outgoing and
    ''' takes the first recipient in place of the sender.
    ''' </summary>
    Public g_blnNewMailTrigger As Boolean
    Public Const g_con_strAppName As String = "ResultsOutlookIntegr"
    ''' <summary>
    ''' Outlook application used for the explorer, namespace, inspector and MAPI reads; X500
    ''' replaces it with gActivatedExplorer.Application when calling GetNamespace on it fails.
    ''' </summary>
    Public golApp As Outlook.Application
    Public objOutlook As Outlook.Application
    Public gstrProgID As String
    ''' <summary>
    ''' Fallback explorer: ResultsMe uses it when reading golApp.ActiveExplorer raises an error, and
    ''' X500 takes a replacement application from it.
    ''' </summary>
    Public gActivatedExplorer As Outlook.Explorer
    ''' <summary>
    ''' Items.Find filter shared by the appointment and task writers with RecurseFindContact; that
    ''' function takes no filter argument, so this must be set before it is called.
    ''' </summary>
    Public m_strFind As String
    Private Const HWND_TOPMOST = -1
    Private Const HWND_NOTOPMOST = -2
    Private Const SWP_NOMOVE = &H2
    Private Const SWP_NOSIZE = &H1
    Private Const SWP_NOACTIVATE = &H10
    Private Const SWP_SHOWWINDOW = &H40
    ''' <summary>
    ''' SWP_NOMOVE Or SWP_NOSIZE is &amp;H3, so SetWindowPos changes only the z-order and ignores
    ''' the zero position and size that MakeTopMost passes.
    ''' </summary>
    Private Const FLAGS = SWP_NOMOVE Or SWP_NOSIZE
    ''' <summary>
    ''' Configuration read by nearly every routine here; its Boolean arrays must be allocated before
    ''' they are indexed, or the first read raises an error.
    ''' </summary>
    Public IniTabData As IniDataStructure

    Public Declare Function GetTempPath Lib "kernel32" Alias "GetTempPathA" (ByVal nBufferLength As Long, ByVal lpBuffer As String) As Long
    Public Declare Function SetWindowPos Lib "user32" (ByVal hwnd As Long, ByVal hWndInsertAfter As Long, ByVal x As Long, ByVal y As Long, ByVal cx As Long, ByVal cy As Long, ByVal wFlags As Long) As Long

    ''' <summary>
    ''' Builds a backslash path by prepending the name of each ancestor, walking Parent until
    ''' reading it raises an error. The L0 handler then sets blnEndReached, and Resume Next
    ''' continues at the statement right after the failed read. For a folder "Inbox" whose only
    ''' readable parent is "Mailbox", the result is "\Mailbox\Inbox".
    ''' </summary>
    Public Function GetFolderPath(ByVal objFolder As Outlook.Folder) As String
        'Phase 4458.100
        'Recurse up from objFolder.Parent until we're up at the top.
        On Error Resume Next
        Dim strFolderPath As String
        Dim fldChild As Global.Redemption.MAPIFolder
        Dim fldParent As Global.Redemption.MAPIFolder
        Dim blnEndReached = False

        strFolderPath = "\" & objFolder.Name
        fldChild = objFolder

        Do While blnEndReached = False
            On Error GoTo L0
            fldParent = fldChild.Parent
            ' Reached after the handler's Resume Next when the Parent read failed; fldParent still
            ' holds the previous ancestor, so leaving here keeps its name from being prepended
            ' twice.
            If blnEndReached Then Exit Do
            strFolderPath = "\" & fldParent.Name & strFolderPath
            fldChild = fldParent
        Loop

        GetFolderPath = strFolderPath
        Exit Function
L0:
        blnEndReached = True
        Resume Next
    End Function

    ''' <summary>
    ''' Runs one QuickAdd. With no argument it reads the active explorer's selection; with
    ''' o_MailPassedIn it processes that single item and skips the selection checks. Each branch
    ''' asks ConfirmQuickAdd, writes the records by index and the closing "*EOF*" record, and calls
    ''' ShellToExe. l_strLine records the last step reached, so the L8 handler can log it and choose
    ''' a message.
    ''' </summary>
    Public Sub ResultsMe(Optional ByRef o_MailPassedIn As Outlook.MailItem = Nothing)
        Dim t As Integer 'Selection count
        Dim i As Integer 'Loop counter
        Dim objMail As Outlook.MailItem = Nothing
        Dim objContact As Outlook.ContactItem = Nothing
        Dim objExplorer As Outlook.Explorer = Nothing
        Dim l_objSel As Outlook.Selection = Nothing
        Dim objPost As Outlook.PostItem = Nothing
        Dim apptMailItem As Outlook.AppointmentItem = Nothing
        Dim strSubject As String = ""
        Dim strBody As String = ""
        Dim strFrom As String = ""
        Dim Found As Long
        Dim l_strProg As String
        Dim strResXMLFile As String = ""
        Dim strResExeFile As String = ""
        Dim strReceived As String = ""
        Dim strSent As String
        Dim strOldFrom As String = ""
        Dim strClass As String = ""
        Dim strUnknown As String
        Dim objNS As Outlook.NameSpace
        Dim objConFol As Object
        Dim l_objFolder As Object
        Dim l_strFolderStoreID As String
        ' Set ByRef by OutputAppointmentItems when any selected appointment recurs, so the
        ' recurrence notice appears once after the loop rather than once per item.
        Dim blnRecurringFound As Boolean
        ' True once any ordinary mail record has been written; together with blnDoItHalt it
        ' decides which closing records are written and whether the executable is started.
        Dim blnWroteData As Boolean
        ' Set when StayInTouch returns 1, meaning a record went into the SIT file, which then
        ' needs its own closing tags.
        Dim blnDoItHalt As Boolean
        Dim blnDoMsgSave As Boolean
        Dim l_strMsgFile As String
        Dim lngItemType2 As Long
        Dim strAppTitle As String
        Dim l_strX5FirstRecip As String = ""
        Dim l_strRecipients As String = ""
        Dim l_strTouchTemplate As String = ""
        Dim l_strERR As String

80:     On Error GoTo L8
81:     Dim EntryID As String
        Dim l_strStoreID As String
        Dim l_strMileage As String
        Dim l_intSIT As Integer
        Dim l_blnUseAlt As Boolean
        ' Breadcrumb read by the L8 handler; the values "110" and "450" select specific messages
        ' there, and any other value is only reported.
        Dim l_strLine As String = "81"
82:     LogMe("in RsMe at the start (a) " & Now())
85:     strAppTitle = IniTabData.txtResultsUser
87:     l_strProg = MyIniFile("")
90:     LogMe("103.5 in RsMe at the Start")
        l_strLine = "103.5"
        ' A handed-in mail skips the explorer entirely, so objExplorer and l_objSel stay Nothing
        ' on that path.
        If o_MailPassedIn Is Nothing Then
            ' L7 only raises the fallback flag and resumes, so a failing ActiveExplorer read falls
            ' through to gActivatedExplorer just below.
            On Error GoTo L7
104:        l_blnUseAlt = False
            LogMe("103.6 in RsMe at the after if")
            l_strLine = "103.51"
105:        objExplorer = golApp.ActiveExplorer
            LogMe("103.7 in RsMe at after obj, use alt " & l_blnUseAlt)
106:        On Error GoTo L8
107:        If l_blnUseAlt Then
                LogMe("103.8 in RsMe at after obj, use alt " & l_blnUseAlt)
                ' Reached only when the L7 handler set l_blnUseAlt after the ActiveExplorer read
                ' raised an error.
                objExplorer = gActivatedExplorer
                LogMe("103.9 in RsMe at after obj, use alt " & l_blnUseAlt)
            End If
            'Main body of processing
            l_strLine = "109"
            LogMe(l_strLine & " exp is nothing? " & (objExplorer Is Nothing))
109:        If objExplorer IsNot Nothing Then
                l_strLine = "110"
                LogMe(l_strLine)
110:            l_objSel = objExplorer.Selection
                l_strLine = "111"
112:            l_objFolder = objExplorer.CurrentFolder
                l_strLine = "112"
113:            l_strFolderStoreID = l_objFolder.StoreID
                l_strLine = "114"
114:            t = l_objSel.Count 'Which is used as the count for the loop in what follows
                l_strLine = "114b"
                LogMe(l_strLine & " count: " & t)
            Else
                'There is no item open or selected.  We're done here.
148:            l_strLine = "148"
                MsgBox("There is no item open or selected.  Please select an item in Outlook.")
                Exit Sub
            End If
            'if nothing is selected
150:        If t = 0 Then
                ' An empty selection stops here before any file is touched, so the XML from an
                ' earlier run is left in place.
                MsgBox("No Contact record, EMail or Calendar Appointment have been selected to add into Results.  Please select an Outlook item to QuickAdd.")
                Exit Sub
            End If
        End If

        LogMe("151 in RsMe no longer at Start")
        l_strLine = "151"
        'Obtain the filenames for the Exe and XML files.  Exit if there is a problem.
152:    If Not (GetResFiles(strResExeFile, strResXMLFile)) Then
            LogMe("151B in RsMe GetResFiles failed")
154:        Exit Sub
        End If

        LogMe("154 in RsMe no longer at Start, xml file is: [" & strResXMLFile & "]")
        l_strLine = "154"
        'Find out what the user wants to do with the EMail.
        blnDoMsgSave = IniTabData.opbSaveMsg(0)
        LogMe("155 in RsMe no longer at Start")
        l_strLine = "155"
        ' Only the first selected item's Class is read, so a single branch below handles the whole
        ' selection.
        If o_MailPassedIn Is Nothing Then
155:        lngItemType2 = l_objSel.Item(1).Class
        Else
157:        lngItemType2 = o_MailPassedIn.Class
            t = 1 'so the loop below works for autodetect from selEventArgs
        End If

        LogMe("357 in RsMe no longer at Start")
        l_strLine = "357"
        LogMe("360 (160) in RsMe no longer at Start " & lngItemType2)
        l_strLine = "360"
160:    Select Case lngItemType2
            ' Mail and post items share this branch; inside the loop, lngItemType2 chooses between
            ' the Redemption mail wrapper and the post wrapper.
            Case Outlook.OlObjectClass.olMail, Outlook.OlObjectClass.olPost
162:            If IniTabData.opbOutputTo(1) Then
163:                If DisplayMyMessage("[EMail_ValroRix]") Then Exit Sub
                End If
165:            If Not (ConfirmQuickAdd("EMail", t)) Then Exit Sub
                LogMe("400 in RsMe no longer at Start ")
                l_strLine = "400"
167:            DeleteXMLFiles()
                LogMe("410 (167) in RsMe no longer at Start About to set SafeMail with Redemption")
                l_strLine = "410"
170:            On Error GoTo L9
                ' L9 is armed only while the Redemption wrapper is created, so a missing
                ' Redemption install shows the L9 message and ends the sub; L8 is restored on the
                ' next line.
                Dim safeMail As Global.Redemption.SafeMailItem = Redemption.RedemptionLoader.new_SafeMailItem()
                On Error GoTo L8
172:            Dim safePost As Global.Redemption.SafePostItem = Redemption.RedemptionLoader.new_SafePostItem()
                LogMe("420 (172) in RsMe SafeMail worked, about to loop")
                l_strLine = "420"
175:
180:
                ' Folder that holds the mail; its StoreID feeds X500, and its Name feeds the
                ' "SENT" folder test in ItsASentMail.
                Dim objParentFolder As Outlook.MAPIFolder
181:            For i = 1 To t
190:                strClass = "EMailInActivity"
                    LogMe("430 (190) in RsMe in loop for EMailIn " & i)
                    l_strLine = "430"
                    If lngItemType2 = Outlook.OlObjectClass.olMail Then
                        LogMe("440 (190) in RsMe in loop its a mail ")
                        l_strLine = "440"
                        If o_MailPassedIn Is Nothing Then
                            LogMe("442 (300) in RsMe in loop passed in NOTHING ")
                            l_strLine = "442"
300:                        objMail = objExplorer.Selection.Item(i)
                        Else
                            LogMe("444 (300) in RsMe in loop passed in something ")
                            l_strLine = "444"
                            objMail = o_MailPassedIn
                        End If
                        LogMe("450 (320b) in RsMe in loop about to set safemail.item ")
                        l_strLine = "450"
320:                    safeMail.Item = objMail
                        LogMe("460 (330) in RsMe in loop about to set field CdoPR_Sender ")
330:                    strFrom = safeMail.Fields(203358238)
                        LogMe("470 (331) in RsMe in loop about to set field CdoPR_Sender again ")
331:                    strFrom = safeMail.Fields(203358238)
                        LogMe("470 (332) in RsMe in loop about to set field Address ")
                        ' Marks the Sender.Address read so that L8 resumes past it if it fails,
                        ' leaving strFrom as the field value read above; X500 below overwrites
                        ' strFrom either way.
                        strUnknown = "332"
332:                    strFrom = safeMail.Sender.Address
                        ' Cleared once the risky read is past, so later errors no longer take the
                        ' resume-and-continue path in L8.
                        strUnknown = "335"
                        LogMe("480 (335) in RsMe in loop prior to X500")
335:                    LogMe("482 (336) in RsMe in Setting F1")
336:                    objParentFolder = objMail.Parent
                        LogMe("484 (337) in RsMe in loop doing to X500")
337:                    strFrom = X500(objParentFolder.StoreID, objMail.EntryID, l_strRecipients, l_strX5FirstRecip)
                        LogMe("490 (339) in RsMe in Did X500")
                        ' When X500 yields no sender address, only a handed-in mail falls back to
                        ' the first configured address; a selected mail keeps the empty value.
                        If strFrom = "" And o_MailPassedIn IsNot Nothing Then
339:                        strFrom = FirstUserEMailAddress()
                            LogMe("strEmail set to FUE: {" & strFrom & "}")
                        End If
                        LogMe("In RsultsMe strEmail is: {" & strFrom & "}")
340:                    strSubject = objMail.Subject
350:                    strBody = objMail.Body
355:                    strReceived = objMail.ReceivedTime
357:                    strSent = objMail.SentOn
                        ' Resume Next keeps an unparsable SentOn from reaching L8. A SentOn whose
                        ' year is after 1980 and no later than 2120 replaces ReceivedTime as the
                        ' record's time; otherwise the received time stays.
                        On Error Resume Next
358:                    If Year(CDate(strSent)) <= 2120 And Year(CDate(strSent)) > 1980 Then
                            strReceived = strSent
                        End If
360:                    EntryID = objMail.EntryID
365:                    l_strStoreID = objMail.Parent.StoreID
467:                    l_strMileage = objMail.Mileage
400:                    If ItsASentMail(strFrom, objParentFolder.Name) Then
405:                        strClass = "EMailOutActivity"
407:                        If safeMail.Recipients.Count = 0 Then
                                ' A sent mail with no recipients has no address to put in place of
                                ' the sender, so the whole run stops here.
                                MyMessageBox("You need to address your e-mail before you QuickAdd it", 1)
                                Exit Sub
                            End If
412:                        strFrom = safeMail.Recipients.Item(1).Address
414:                        LogMe("It was sent, email now from SafeMail " & strFrom & " x5 recip: {" & l_strRecipients & "}")
                            If InStr(strFrom, "/") > 0 Then
                                LogMe("Sent from Exchange, get from X500: [" & l_strRecipients & "]")
                                Found = InStr(l_strRecipients & "^", "^")
                                If Found > 1 Then
                                    strFrom = Left(l_strRecipients, Found - 1)
                                    LogMe("  strEMail now [" & strFrom & "]")
                                End If
                            End If
420:
                        End If
425:
                    Else
                        ' Post items read the sender from the same field but skip X500.
                        ' ReceivedTime is read and then overwritten by SentOn. ItsASentMail gets
                        ' the folder name "x", so only the configured address list can mark a post
                        ' as sent.
                        If o_MailPassedIn Is Nothing Then
430:                        objPost = objExplorer.Selection.Item(i)
                        Else
                            objPost = o_MailPassedIn
                        End If
440:                    safePost.Item = objPost
444:                    strFrom = safePost.Fields(203358238)
446:                    strBody = objPost.Body
448:                    strReceived = objPost.ReceivedTime
450:                    strReceived = objPost.SentOn
453:                    strSubject = objPost.Subject
456:                    EntryID = objPost.EntryID
458:                    l_strStoreID = objPost.Parent.StoreID
460:                    l_strMileage = objPost.Mileage
470:                    If ItsASentMail(strFrom, "x") Then
475:                        strClass = "EMailOutActivity"
477:                        strFrom = safePost.Recipients.Item(1).Address
480:
                        End If
                    End If
                    ' Only a 0 result writes the ordinary mail record; a 2 (the user declined a
                    ' repeat update) writes nothing for this item in either file.
                    l_intSIT = StayInTouch(l_strTouchTemplate, strBody, strSubject, strResXMLFile, EntryID, l_strStoreID, l_strMileage)
                    LogMe("StayInTouch returned: " & l_intSIT & "  (0=not StayInTouch, 1=Do It, 2=Don't do it because done before)")
                    If l_intSIT > 0 Then
                        If l_intSIT = 1 Then blnDoItHalt = True
                    Else
500:                    WriteXMLEMailFile(strResXMLFile, strClass, strReceived, strSubject, strFrom, strBody, i, blnDoMsgSave)
                        blnWroteData = True
                    End If
505:                If blnDoMsgSave Then
510:                    l_strMsgFile = MakeMsgFileName(strResXMLFile, i)
                        ' An old .msg file with the same name is removed first, so the Dir check
                        ' after SaveAs shows whether this save produced the file.
                        If Dir(l_strMsgFile, FileAttribute.Normal) <> "" Then
                            On Error Resume Next
                            Kill(l_strMsgFile)
                            On Error GoTo L8
                            MyDoEvents()
                        End If
515:                    If lngItemType2 = Outlook.OlObjectClass.olMail Then
520:                        objMail.SaveAs(l_strMsgFile, Outlook.OlSaveAsType.olMSG)
525:
                        Else
530:                        objPost.SaveAs(l_strMsgFile, Outlook.OlSaveAsType.olMSG)
535:
                        End If
                        MyDoEvents()
                        If Dir(l_strMsgFile, FileAttribute.Normal) = "" Then
                            MsgBox("Image of item # " & i & " was not able to be saved as " & l_strMsgFile & ".  You may want to try this again.")
                        End If
550:
                    End If
574:
575:
                Next
                ' The closing records depend on what was written: index 3 makes WriteXMLEMailFile
                ' add </DMARequest> before </XML>, and the SIT file is closed separately through
                ' WriteXMLStayInTouch.
                If blnWroteData Then
577:                WriteXMLEMailFile(strResXMLFile, "*EOF*", strReceived, strSubject, strFrom, strBody, 3)
                End If
                If blnDoItHalt Then
578:                WriteXMLStayInTouch(strResXMLFile, "*EOF*", "", 3, "", "")
                End If
                ' If every item ended as a declined update, neither file is closed and the
                ' executable is not started.
                If blnWroteData Or blnDoItHalt Then
580:                ShellToExe()
                End If
600:
            ' Contacts are taken only from the explorer selection. Distribution lists and other
            ' classes get a message and no record. Each contact goes through OutputContactItems,
            ' which truncates the file and writes the header when its index is 1.
            Case Outlook.OlObjectClass.olContact
                'Contact 20130607
                LogMe("RMC 002")
665:            If Not (ConfirmQuickAdd("Contact", t)) Then Exit Sub
                LogMe("RMC 010")
                'Declare a variable to reference the contacts
                Dim conSafe As Global.Redemption.SafeContactItem
670:            conSafe = Redemption.RedemptionLoader.new_SafeContactItem()
                LogMe("RMC 020")
680:            For i = 1 To t
                    LogMe("RMC 030")
                    If l_objSel.Item(i).Class = Outlook.OlObjectClass.olContact Then
                        LogMe("RMC 033")
710:                    objContact = objExplorer.Selection.Item(i)
                        'Set the variable to the contactitem
720:                    conSafe.Item = objContact
730:                    OutputContactItems(conSafe, objContact, strResXMLFile, i)
                    Else
                        LogMe("RMC 039")
                        strUnknown = ""
                        If l_objSel.Item(i).Class = Outlook.OlObjectClass.olDistributionList Then
                            strUnknown = l_objSel.Item(i).DLName
                        End If
                        MsgBox("Groups or other non-contact items will not be added via QuickAdd. " & strUnknown)
                    End If 'contacts only
                Next

                'Finished processing xml file post processing
                LogMe("RMC 060")
740:            WriteXMLEMailFile(strResXMLFile, "*EOF*", "", "", "", "", 3)
                LogMe("RMC 070")
750:            ShellToExe(t)
                LogMe("RMC 080")
            ' Appointments need the default Contacts folder, which OutputAppointmentItems searches
            ' for the first linked contact's e-mail; non-appointment items in the selection are
            ' skipped without a message.
            Case Outlook.OlObjectClass.olAppointment 'Calendar DONE
760:            If IniTabData.opbOutputTo(1) Then
765:                If DisplayMyMessage("[CalAppt_ValroRix]") Then Exit Sub
                End If
790:            If Not (ConfirmQuickAdd("Appointment", t)) Then Exit Sub
                'Declare a variable to reference the appointments
                Dim apptSafe As Global.Redemption.SafeAppointmentItem
800:            apptSafe = Redemption.RedemptionLoader.new_SafeAppointmentItem()
                'Retrieve the data from outlook and save it to the intemailsXML
                objNS = golApp.GetNamespace("MAPI")
                objConFol = objNS.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderContacts)
                'Output to the xml file
805:            For i = 1 To t
                    If l_objSel.Item(i).Class = Outlook.OlObjectClass.olAppointment Then
810:                    apptMailItem = objExplorer.Selection.Item(i)
820:                    apptSafe.Item = apptMailItem
830:                    OutputAppointmentItems(apptSafe, apptMailItem, strResXMLFile, i, objConFol, blnRecurringFound, l_strFolderStoreID)
                    End If
                Next
835:            If blnRecurringFound Then DisplayMyMessage("[RECURRANCE]")

                'Finished processing xml file post processing
840:            WriteXMLEMailFile(strResXMLFile, "*EOF*", "", "", "", "", 3)
850:            ShellToExe(t)
            Case Outlook.OlObjectClass.olTask
                'Not Yet Supported
                MsgBox("Results QuickAdd does not currently import Tasks into Results.  Please select an Appointment to Import into Results.")
                Exit Sub
            ' An unsupported class is shown with its class number in an input prompt, and the run
            ' ends without writing any file.
            Case Else
                strUnknown = "QuickAdd only works on EMails or Contacts or Calendar Appointments." & vbCrLf & vbCrLf & "The selected item is class # " & l_objSel.Item(1).Class
                strUnknown = strUnknown & ".  Please pick one of the supported Outlook items. "
                strUnknown = UCase(InputBox(strUnknown, "QuickAdd ID Message"))
                strUnknown = ""
                If Len(strUnknown) Then
                    lngItemType2 = 0
                    If strUnknown = "E" Then lngItemType2 = Outlook.OlObjectClass.olMail
                    If strUnknown = "C" Then lngItemType2 = Outlook.OlObjectClass.olContact
                    If strUnknown = "A" Then lngItemType2 = Outlook.OlObjectClass.olAppointment
                    If lngItemType2 = 0 Then
                        MsgBox("Please enter 'E' or 'C' or 'A'.  Please try again")
                    Else
                        strUnknown = "Class_" & Trim(Str(l_objSel.Item(1).Class))
                        MyIniCon.MySaveSetting("", "Init", strUnknown, Trim(Str(lngItemType2)))
                    End If
                End If
        End Select

        Exit Sub
' Handler for the ActiveExplorer read only: it raises the fallback flag and resumes at the
' following statement.
L7:
        l_blnUseAlt = True
        LogMe("Trapped problem in line 105, trying alternate explorer")
        Resume Next
L8:
        LogMe("In NoWorkoRM2 " & l_strLine)
        LogMe("In NoWorkoRM2 " & Err.Erl & " " & Err.Number & " [" & Err.Description & "]")
        If Err.Erl >= 105 And Err.Erl <= 110 Then
            l_strERR = "QuickAdd is having a problem communicating with Outlook.  Please un-install the QuickAdd com add-in and re-install it.  "
            l_strERR = l_strERR & "For pre 2009 version, use:  Tools, Options, Other Tab, Advanced Options button, Com Add Ins button.  "
            l_strERR = l_strERR & "Highlight Results QuickAdd and then click Remove.  Then click Add.  QuickAdd should be in the dropdown list -- otherwise "
            l_strERR = l_strERR & "browse to it.  Click OK.  Make sure the checkbox in the list is checked for QuickAdd.  Click OK until you are back to the normal "
            l_strERR = l_strERR & "Outlook screen.   If this doesn't fix the problem, please report exception 105, " & Err.Description & " to support@vendor.example "
            MyMessageBox(l_strERR, 1)
        Else
            LogMe("In NoWorkoRM2  D1")
            If Err.Erl = 332 Or strUnknown = "332" Then
                Resume Next
            End If
            LogMe("In NoWorkoRM2  D10")
            If l_strLine = "450" Then
                MsgBox("5.10b Redempion not working -- please respond appropriately to the Outlook security messages")
                Resume Next
            End If
            If l_strLine = "110" Then
                MsgBox("5.10b You probably need to select something legal.  Please try again (110).")
                Exit Sub
            End If
            LogMe("In NoWorkoRM2  F1")
            l_strERR = "5.10b Report the following RM Data Exception to support@vendor.example:  " & Err.Description & " " & Err.Erl & " l_intI=" & i & "  Item Class=" & lngItemType2
            If objMail IsNot Nothing Then l_strERR = l_strERR & vbCrLf & " Subj, Old From: [" & objMail.Subject & "][" & strFrom & "] "
            l_strERR = l_strERR & " Line # string: " & l_strLine

            l_strERR = InputBox(l_strERR, "", strOldFrom)

            ' A "has been closed" error saves the active inspector's current item and shows its
            ' caption and subject; the sub ends afterwards.
            If InStr(Err.Description, "has been closed ") > 0 Then
                Dim objInspector As Outlook.Inspector = golApp.ActiveInspector
                LogMe("In NoWorkoRM2  F10")
                objInspector.CurrentItem.Save()
                MyMessageBox("Active inspector's caption, subj is: " & objInspector.Caption & ", " & objInspector.CurrentItem.Subject, 1)
            End If
        End If
        LogMe("In NoWorkoRM2 Exiting")
        Exit Sub
' Reached only when creating the Redemption mail wrapper failed; after the message, control falls
' through to the end of the sub.
L9:
        MsgBox("Your Redemption could not be found.  Please contact Example Vendor " & vbCrLf & Err.Description)

    End Sub

    ''' <summary>
    ''' Command bar click handler that requests one empty activity. The first write, with index 1,
    ''' truncates the file, writes a header without DMARequest because the action is
    ''' "AddAppointment", and adds an empty record dated 1 January 1980. The "*EOF*" write uses 2
    ''' rather than 3, so no &lt;/DMARequest&gt; is written and the tags stay matched. The empty
    ''' file name makes each call resolve the path itself through GetResFiles.
    ''' </summary>
    Public Sub CBAddActivity(ByVal Ctrl As CommandBarButton, ByVal CancelDefault As Boolean)
        Dim strEmpty As String = ""
        If ConfirmQuickAdd("blank activity record", 1) Then
            WriteXMLEMailFile(strEmpty, "AddAppointment", "", "", "", "", 1)
            WriteXMLEMailFile(strEmpty, "*EOF*", "", "", "", "", 2)
            ShellToExe()
        End If
    End Sub

    ''' <summary>
    ''' Keeps everything up to and including the last backslash: "C:\Data\app.ini" gives "C:\Data\",
    ''' and a name with no backslash gives "".
    ''' </summary>
    Public Function StripPath(ByVal strFile As String) As String
        Dim t As Integer
        t = InStrRev(strFile, "\")
        If t > 0 Then
            StripPath = Left(strFile, t)
        Else
            StripPath = ""
        End If
    End Function

    ''' <summary>
    ''' Fills both names ByRef. The executable is the local setting when opbOutputTo(0) is set, and
    ''' the web setting otherwise. The XML file is the INI file's folder plus "ResultsQuickAdd_",
    ''' the user name and ".XML", so INI "C:\Data\x.ini" with user "u1" gives
    ''' "C:\Data\ResultsQuickAdd_u1.XML". The SIT file name is derived from this name by replacing
    ''' "QuickAdd" with "SIT".
    ''' </summary>
    Public Function GetResFiles(ByRef l_strExeFile As String, ByRef l_strXMLFile As String) As Boolean
        GetResFiles = True
10:     If IniTabData.opbOutputTo(0) Then
12:         l_strExeFile = IniTabData.txtResultsExe
15:
        Else
18:         l_strExeFile = IniTabData.txtResultsWebExe
20:
        End If
        'Obtain the filename of the xml data file
        On Error GoTo L0
30:     Dim l_strResIni As String = IniTabData.txtResultsIni
32:     l_strResIni = StripPath(l_strResIni)
34:     Dim l_strResUser As String = IniTabData.txtResultsUser
36:     l_strXMLFile = l_strResIni & "ResultsQuickAdd_" & l_strResUser & ".XML"
        On Error GoTo 0
        Exit Function
L0:
        MsgBox("GRF: Please check the Results QuickAdd Configuration and fix the .ini file setting. " & Err.Erl)
    End Function

    ''' <summary>
    ''' r_intNumOut 1, or a file not there yet, truncates the file and writes the header; any other value appends. "*EOF*"
    ''' writes the closing tags, and with 3 it also closes DMARequest. The header opens DMARequest
    ''' for every strWhat except "AddAppointment". An empty file name is resolved through
    ''' GetResFiles.
    ''' </summary>
    Public Sub WriteXMLEMailFile( _
        ByVal r_strXMLFile As String, _
        ByVal strWhat As String, _
        ByVal strTime As String, _
        ByVal strSubject As String, _
        ByVal strFrom As String, _
        ByVal strBody As String, _
        ByVal r_intNumOut As Short, _
        Optional ByVal v_blnSaveAsMsg As Boolean = False _
                     )

        'Phase 4456
        Dim l_intF As Short
        Dim strResExeFile As String = ""
        On Error GoTo L0
        Dim l_strEditEach As String
        Dim l_strMsgFile As String
        Dim l_strIni As Object = MyIniFile("")

1000:   If r_strXMLFile = "" Then
1020:       GetResFiles(strResExeFile, r_strXMLFile)
1040:
        End If
1100:   l_intF = FreeFile()
1110:   If r_intNumOut = 1 Or Dir(r_strXMLFile, FileAttribute.Normal) = "" Then
1120:       FileOpen(l_intF, r_strXMLFile, OpenMode.Output)
            'Sends the data to the XML file before transfering
1130:       PrintLine(l_intF, "<XML>")
1140:       WriteXMLString(l_intF, "<WebService>", IniTabData.txtWebService)
1150:       WriteXMLString(l_intF, "<DoWhat>", strWhat)
1160:
            '#### Phase 3474
1170:       l_strEditEach = IIf(IniTabData.opbEditCal(0), "Y", "N")
1180:       WriteXMLString(l_intF, "<EditEach>", l_strEditEach)
1190:
            '#### Phase 3486
1200:       l_strEditEach = IIf(IniTabData.opbEditUpd(0), "Y", "N")
1210:       WriteXMLString(l_intF, "<EditEachUpdate>", l_strEditEach)
1212:       WriteXMLString(l_intF, "<SaveBody>", IIf(IniTabData.opbSaveBody(0), "Y", "N"))
            ' These activity defaults go into every header, whatever strWhat is.
            WriteXMLString(l_intF, "<NoActivity>", IniTabData.txtNoActivity)
            WriteXMLString(l_intF, "<ActivityStatus>", IniTabData.txtActivityStatus)
            WriteXMLString(l_intF, "<ActivityAssignedTo>", IniTabData.txtActivityAssignTo)
            WriteXMLString(l_intF, "<ActivityCompleted>", IniTabData.txtActivityCompleted)
1220:
1230:       If strWhat <> "AddAppointment" Then
1240:           PrintLine(l_intF, "<DMARequest requestID=""551149"" statusCode=""0""> ")
1250:
            End If
1260:
        Else ' appends to existing file
1270:       FileOpen(l_intF, r_strXMLFile, OpenMode.Append)
1280:
        End If

1300:   If strWhat <> "*EOF*" Then
            'Begin Email Record
1310:       PrintLine(l_intF, "<AnEMail>")
            ' An empty time is written as 1 January 1980, so every record carries a Time value; a
            ' non-empty string must be valid for CDate, or L0 reports the error and resumes.
            If strTime <> "" Then
1320:           WriteXMLString(l_intF, "<Time>", Format(CDate(strTime), "MMMM dd, yyyy HH:mm:ss"))
            Else
                WriteXMLString(l_intF, "<Time>", Format(CDate("01/01/1980"), "MMMM dd, yyyy HH:mm:ss"))
            End If
1330:       WriteXMLString(l_intF, "<Subject>", strSubject)
1340:       WriteXMLString(l_intF, "<From>", strFrom)
            ' When the second save-body option is chosen, the record keeps an empty Body element;
            ' the caller's text is not affected, because the parameter is ByVal.
            If IniTabData.opbSaveBody(1) Then
                strBody = ""
            End If
1350:       WriteXMLString(l_intF, "<Body>", strBody)
1360:       WriteXMLString(l_intF, "<DoWhat>", strWhat)
            'Saving msg file for later processing
1400:       If v_blnSaveAsMsg Then
                'Determine MSG file to save to.
1410:           l_strMsgFile = MakeMsgFileName(r_strXMLFile, r_intNumOut)
                'Adds the MSG File to the XML file under it's own tag
1420:           WriteXMLString(l_intF, "<MsgFile>", l_strMsgFile)
1600:
            End If
2100:       PrintLine(l_intF, "</AnEMail>")
2200:
        Else
2400:       If r_intNumOut = 3 Then
2410:           PrintLine(l_intF, "</DMARequest>")
2420:
            End If
2460:       PrintLine(l_intF, "</XML>")
2470:
        End If
2490:   FileClose(l_intF)
        Exit Sub
L0:
        ' Errors are shown and execution resumes at the next statement, so a failing field leaves
        ' a gap in the record while the remaining writes and FileClose still run.
        MsgBox("Problem writing XML: " & ErrorToString() & " " & Err.Erl & " File: " & r_strXMLFile)
        Resume Next
    End Sub

    ''' <summary>
    ''' Writes each element on three lines: the opening tag, the encoded value and the closing tag.
    ''' The closing tag inserts "/" after the first "&lt;", so "&lt;Time&gt;" closes as
    ''' "&lt;/Time&gt;" and "&lt;::EntryID&gt;" as "&lt;/::EntryID&gt;". Tags are not encoded, and
    ''' the ByVal value keeps EncodeSpecialCharacters' in-place rewrite from reaching the caller.
    ''' </summary>
    Public Sub WriteXMLString(ByVal bu As Short, _
                        ByVal r_strTag As String, _
                        ByVal r_strValue As String)
        PrintLine(bu, r_strTag)
        PrintLine(bu, EncodeSpecialCharacters(r_strValue))
        Dim l_strT As Short = InStr(r_strTag, "<")
        PrintLine(bu, Left(r_strTag, l_strT) & "/" & _
          Mid(r_strTag, l_strT + 1))
    End Sub

    ''' <summary>
    ''' Pins the form above non-topmost windows without moving or resizing it, using the FLAGS
    ''' value.
    ''' </summary>
    Public Sub MakeTopMost(ByVal Me2 As System.Windows.Forms.Form)
        SetWindowPos(Me2.Handle.ToInt32, HWND_TOPMOST, 0, 0, 0, 0, FLAGS)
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
        Resume Next
    End Sub

    ''' <summary>
    ''' Builds the import command line and runs it with Shell. Normally the user, password and INI
    ''' path come from IniTabData. When the default INI option number is 9, the user picks one of
    ''' five configured INI files, and that choice supplies all three values. r_intSelCount appears
    ''' only in the error text.
    ''' </summary>
    Public Sub ShellToExe(Optional ByVal r_intSelCount As Integer = 0)

        Dim strResExeFile As String = ""
        Dim strResXMLFile As String = ""

        Dim l_strCmds As String
        Dim l_strUser As String
        Dim l_strPW As String
        Dim l_strResIniFil As String
        Dim l_strMessage As String
        Dim l_strInfo As String

        If MyIniCon.g_intDefaultIniOptionNo <> 9 Then
            l_strUser = IniTabData.txtResultsUser
            l_strPW = IniTabData.txtResultsPW
            l_strResIniFil = IniTabData.txtResultsIni
        Else
            Dim l_strResIniFil2 As String
            Dim l_obj As String = MyIniFile("")
            l_strMessage = "Which INI file would you like to use, 1 through 5: " & vbCrLf
            l_strMessage = l_strMessage & "   1) " & MyIniCon.MyGetSetting(g_con_strAppName, "Init", "ResIniFile", "C:\Results_Data\Results2010.Ini", l_obj, False) & vbCrLf
            l_strMessage = l_strMessage & "   2) " & MyIniCon.MyGetSetting(g_con_strAppName, "Init", "ResIniFile2", "C:\Results_Data\Results2010.Ini", l_obj, False) & vbCrLf
            l_strMessage = l_strMessage & "   3) " & MyIniCon.MyGetSetting(g_con_strAppName, "Init", "ResIniFile3", "C:\Results_Data\Results2010.Ini", l_obj, False) & vbCrLf
            l_strMessage = l_strMessage & "   4) " & MyIniCon.MyGetSetting(g_con_strAppName, "Init", "ResIniFile4", "C:\Results_Data\Results2010.Ini", l_obj, False) & vbCrLf
            l_strMessage = l_strMessage & "   5) " & MyIniCon.MyGetSetting(g_con_strAppName, "Init", "ResIniFile5", "C:\Results_Data\Results2010.Ini", l_obj, False)

            l_strResIniFil2 = "0"
            ' Val and Int normalize the answer, so "2.7" becomes "2". Anything outside 1 to 5 asks
            ' again, and an empty answer or Cancel leaves without running.
            Do While Val(l_strResIniFil2) < 1 Or Val(l_strResIniFil2) > 5
                l_strResIniFil2 = InputBox(l_strMessage, "Select the INI file to use for this QuickAdd")
                If l_strResIniFil2 = "" Then Exit Sub
                l_strResIniFil2 = Trim(CStr(Int(Val(l_strResIniFil2))))
            Loop

            ' Answer 1 uses the unsuffixed key, so answers 1 to 5 map to ResIniFile and
            ' ResIniFile2 through ResIniFile5.
            If l_strResIniFil2 = "1" Then l_strResIniFil2 = ""
            l_strUser = GetResultsUserID(l_obj, l_strResIniFil2, False)
            l_strPW = GetResultsPW(l_obj, l_strResIniFil2)
            l_strResIniFil = MyIniCon.MyGetSetting(g_con_strAppName, "Init", "ResIniFile" & l_strResIniFil2, "C:\Results_Data\Results2010.Ini", l_obj, False)
        End If
        LogMe("STE 020")
        ' Only the executable name from GetResFiles goes into the command; the XML name appears
        ' only in the error text.
        GetResFiles(strResExeFile, strResXMLFile)
        LogMe("STE 040")
        l_strCmds = strResExeFile
        l_strCmds = l_strCmds & " /UserID:" & l_strUser
        l_strCmds = l_strCmds & " /PW:" & l_strPW
        l_strCmds = l_strCmds & " / -INI=" & l_strResIniFil
        l_strCmds = l_strCmds & " -QA=Y"

        ' Certain test install folders, user IDs or configured addresses copy the command to the
        ' clipboard and ask before running; answering No cancels the run.
        If InStr(My.Application.Info.DirectoryPath, "\QuicAddTest\") > 0 Or Left(UCase(l_strUser), 9) = "JSAMPLE01" Or UCase(l_strUser) = "JOHNSAMPLE" Or InStr(IniTabData.txtEMails, "JSAMPLE@VENDOR") > 0 Then
            System.Windows.Forms.Clipboard.SetText(l_strCmds)
            If MyMessageBox("Run shell to Import (on clipboard)" & vbCrLf & "[" & l_strCmds & "] (XML is in INI file dir)", 4) = vbNo Then Exit Sub
        End If
        LogMe("STE 090")
        On Error GoTo L0
        ' Shell returns as soon as the process starts, so the caller does not wait for the import
        ' to finish.
        Shell(l_strCmds, AppWinStyle.NormalFocus)
        LogMe("STE 100")
        Exit Sub
L0:
        ' Error 53 means the executable path was not found. Other errors show the full command as
        ' the input box default, so it can be copied.
        If Err.Number = 53 Then
            l_strInfo = InputBox("Can't find Results executable.  Please check your QuickAdd Configuration: " & strResExeFile)
        Else
            l_strInfo = InputBox("Problem in Shell u822: (" & r_intSelCount & ") " & Err.Description & " " & Err.Erl & "  XML in " & strResXMLFile, "QuickAdd DLL", l_strCmds)
        End If
    End Sub

    ''' <summary>
    ''' Returns True when the upper-cased sender occurs anywhere in the configured address list, or
    ''' when the folder name contains "SENT". This is a substring test, so any listed address that
    ''' contains the sender's text matches. An empty list becomes "x"; any list under five
    ''' characters prompts for configuration when the mail is not judged sent. g_blnNewMailTrigger
    ''' forces True at the end.
    ''' </summary>
    Public Function ItsASentMail( _
        ByVal r_strFrom As String, _
        ByVal v_strFolderName As String _
                                ) As Boolean
        'Phase 6000
        Dim l_strFromList As String
        Dim l_strResIni As String = MyIniFile("")

        ItsASentMail = False

        r_strFrom = UCase(Trim(r_strFrom))
        l_strFromList = UCase(IniTabData.txtEMails)
        'Phase 4466
        If l_strFromList = "" Then l_strFromList = "x"
        LogMe("SENT/Received determination: [" & r_strFrom & "] [" & l_strFromList & "] [ " & v_strFolderName & "]")
        If (r_strFrom <> "" AndAlso InStr(l_strFromList, r_strFrom) > 0) Or InStr(UCase(v_strFolderName), "SENT") > 0 Then
            ItsASentMail = True
        End If
        If Len(l_strFromList) < 5 And ItsASentMail = False Then
            MsgBox("Please put your e-mail address into the QuickAdd Configuration on the second tab.")
        End If
        'Phase 5420
        If ItsASentMail = False And g_blnNewMailTrigger Then ItsASentMail = True
    End Function

    Public Function FirstUserEMailAddress() As String
        'Phase 4454
        Dim l_strT As String = Trim(IniTabData.txtEMails)
        l_strT = Left(l_strT, InStr(l_strT & vbCr, vbCr) - 1)
        FirstUserEMailAddress = l_strT
    End Function

    ''' <summary>
    ''' Appends one AContact element for a contact. r_strXMLFile is ByRef, so an empty name resolved
    ''' here through GetResFiles goes back to the caller. ResultsMe writes the closing tags after
    ''' the last contact.
    ''' </summary>
    Public Sub OutputContactItems(ByRef SafeContact As Global.Redemption.SafeContactItem, ByRef objContact As Outlook.ContactItem, ByRef r_strXMLFile As String, ByRef r_intNumOut As Short)
        Dim l_intF1 As Short
        Dim l_strResExeFile As String = ""
        On Error GoTo L1
        Dim l_strAddr1, l_strTown, l_strState, l_strZip, l_strCountry As String
        Dim l_strEMail As String
        Dim myParent As Object
        Dim l_intParentCount As Short
        Dim l_strParentName As String
        Dim l_strX As String
        Dim l_obj As String = MyIniFile("")
        'Phase 4465
        'ResExeFile must still be obtained for input parameters
        If r_strXMLFile = "" Then
            GetResFiles(l_strResExeFile, r_strXMLFile)
        End If

        l_intF1 = FreeFile()

        ' Unlike WriteXMLEMailFile, only index 1 truncates; with any other index a missing file is
        ' created by Append without a header.
        If r_intNumOut = 1 Then
            FileOpen(l_intF1, r_strXMLFile, OpenMode.Output)
            'Sends the data to the XML file before transfering
            PrintLine(l_intF1, "<XML>")
            WriteXMLString(l_intF1, "<WebService>", IniTabData.txtWebService)
            WriteXMLString(l_intF1, "<DoWhat>", "AddContact")
            l_strX = IIf(IniTabData.opbEditCal(0), "Y", "N")
            WriteXMLString(l_intF1, "<EditEach>", l_strX)
            l_strX = IIf(IniTabData.opbEditUpd(0), "Y", "N")
            WriteXMLString(l_intF1, "<EditEachUpdate>", l_strX)
            l_strX = IIf(IniTabData.opbMatchEMail(0), "Y", "N")
            WriteXMLString(l_intF1, "<MatchEMails>", l_strX)
            PrintLine(l_intF1, "<DMARequest requestID=""551149"" statusCode=""0""> ")
        Else
            FileOpen(l_intF1, r_strXMLFile, OpenMode.Append)
        End If

        'Begin Contact Record
        PrintLine(l_intF1, "<AContact>")

        WriteXMLString(l_intF1, "<FullName>", objContact.FullName)
        'Phase 4479.100
        WriteXMLString(l_intF1, "<FirstName>", objContact.FirstName)
        WriteXMLString(l_intF1, "<LastName>", objContact.LastName)
        WriteXMLString(l_intF1, "<MiddleName>", objContact.MiddleName)
        WriteXMLString(l_intF1, "<Title>", objContact.Title)
        WriteXMLString(l_intF1, "<Suffix>", objContact.Suffix)
        WriteXMLString(l_intF1, "<EntryID>", objContact.EntryID)
        WriteXMLString(l_intF1, "<StoreID>", objContact.Parent.StoreID)

        ' Walks up the folder chain, writing Parent1, Parent2 and so on, nearest first, until a
        ' parent's Name reads "MAPI" in any case or reading it fails. The L0 handler sets the name
        ' to "MAPI" to end the loop. The parent named "MAPI" is itself never written, and
        ' ParentCount tells how many ParentN elements exist.
        myParent = objContact.Parent
        l_intParentCount = 0
        Do
            l_intParentCount = l_intParentCount + 1
            WriteXMLString(l_intF1, "<Parent" & l_intParentCount & ">", myParent.Name)
            myParent = myParent.Parent
            'Phase 4477
            On Error GoTo L0
            l_strParentName = myParent.Name
            On Error GoTo L1
        Loop Until UCase(l_strParentName) = "MAPI"

        WriteXMLString(l_intF1, "<ParentCount>", l_intParentCount)

        WriteXMLString(l_intF1, "<PhoneBusiness>", objContact.BusinessTelephoneNumber)
        WriteXMLString(l_intF1, "<PhoneHome>", objContact.HomeTelephoneNumber)
        WriteXMLString(l_intF1, "<PhoneCell>", objContact.MobileTelephoneNumber)
        WriteXMLString(l_intF1, "<PhoneCar>", objContact.CarTelephoneNumber)
        WriteXMLString(l_intF1, "<PhoneFax>", objContact.BusinessFaxNumber)
        WriteXMLString(l_intF1, "<PhonePager>", objContact.PagerNumber)
        WriteXMLString(l_intF1, "<PhoneOther>", objContact.OtherTelephoneNumber)
        WriteXMLString(l_intF1, "<WebSite>", objContact.BusinessHomePage)
        WriteXMLString(l_intF1, "<Categories>", objContact.Categories)
        WriteXMLString(l_intF1, "<CompanyName>", objContact.CompanyName)
1:      WriteXMLString(l_intF1, "<ContactID>", objContact.CustomerID)
        ' ContactID and CustomterID both carry CustomerID, and AssociateID and OrganizationalID
        ' below both carry OrganizationalIDNumber.
        WriteXMLString(l_intF1, "<CustomterID>", objContact.CustomerID)
        '!REQ4475
        WriteXMLString(l_intF1, "<AssociateID>", objContact.OrganizationalIDNumber)
        WriteXMLString(l_intF1, "<OrganizationalID>", objContact.OrganizationalIDNumber)
        '!REQ4475
        WriteXMLString(l_intF1, "<FileAs>", objContact.FileAs)

        ' StripEndCrLF removes trailing spaces and CR/LF pairs from the notes before encoding.
        WriteXMLString(l_intF1, "<Notes>", StripEndCrLF(objContact.Body))

        ' The first e-mail address is read through the Redemption wrapper rather than the Outlook
        ' item.
        l_strEMail = SafeContact.Email1Address
2:      WriteXMLString(l_intF1, "<EMailAddress>", l_strEMail)
3:      WriteXMLString(l_intF1, "<JobTitle>", objContact.JobTitle)
        WriteXMLString(l_intF1, "<ContactSource>", IniTabData.txtDfltSource)
        WriteXMLString(l_intF1, "<ContactType>", IniTabData.txtDfltContactType)

        ' Business address values are assigned directly, while home values go through NullB, which
        ' turns DBNull into "".
        l_strAddr1 = objContact.BusinessAddress
        l_strTown = objContact.BusinessAddressCity
        l_strState = objContact.BusinessAddressState
        l_strZip = objContact.BusinessAddressPostalCode
        l_strCountry = objContact.BusinessAddressCountry

8:      WriteXMLContactAddress("Business", l_strAddr1, l_strTown, l_strState, l_strZip, l_strCountry, l_intF1)

9:      Dim l_objTx As Object = objContact.HomeAddress
        l_strAddr1 = NullB(l_objTx)
10:     l_objTx = objContact.HomeAddressCity
        l_strTown = NullB(l_objTx)
11:     l_objTx = objContact.HomeAddressState
        l_strState = NullB(l_objTx)
12:     l_objTx = objContact.HomeAddressPostalCode
        l_strZip = NullB(l_objTx)
13:     l_objTx = objContact.HomeAddressCountry
        l_strCountry = NullB(l_objTx)

14:     WriteXMLContactAddress("Home", l_strAddr1, l_strTown, l_strState, l_strZip, l_strCountry, l_intF1)

        PrintLine(l_intF1, "</AContact>")
        FileClose(l_intF1)
        Exit Sub

' Ends the parent walk when reading a parent's Name fails.
L0:
        l_strParentName = "MAPI"
        Resume Next
' Any other error is shown and skipped, so the record is still closed with </AContact> and the
' file is closed.
L1:
        MsgBox("There was an error in the OCI " & Err.Number & " " & Err.Erl & " " & ErrorToString())
        Resume Next

    End Sub

    ''' <summary>
    ''' Writes an element named from r_strWhat, such as HomeAddress: the full address, then up to
    ''' three AddrLineN elements cut from it at CR/LF. A line is used only if it is non-empty and
    ''' does not start with a non-empty city. Otherwise that AddrLine and every later one is empty,
    ''' because r_strAddr is no longer advanced. For "1 Main St" &amp; vbCrLf &amp; "Suite 2" &amp;
    ''' vbCrLf &amp; "Springfield, IL" with city "Springfield", AddrLine3 is empty.
    ''' </summary>
    Public Sub WriteXMLContactAddress(ByVal r_strWhat As String, _
        ByVal r_strAddr As String, _
        ByVal r_strCity As String, _
        ByVal r_strState As String, _
        ByVal r_strZip As String, _
        ByVal r_strCountry As String, _
        ByVal bu As Short)

        On Error GoTo L0
        PrintLine(bu, "<" & r_strWhat & "Address>")
        WriteXMLString(bu, "<FullAddress>", r_strAddr)
1:      Dim l_intX As Short
        Dim l_intI As Short
        For l_intI = 1 To 3
2:          l_intX = InStr(r_strAddr & vbCrLf, vbCrLf)
3:          Dim l_strX As String = Left(r_strAddr, l_intX - 1)
5:          If l_strX = "" Or (r_strCity <> "" And Left(l_strX, Len(r_strCity)) = r_strCity) Then
6:              l_strX = ""
            Else
                ' Adding 2 skips the CR/LF pair just found, so the next pass starts at the
                ' following line.
                r_strAddr = Mid(r_strAddr, l_intX + 2)
7:
            End If
8:          WriteXMLString(bu, "<AddrLine" & l_intI & ">", l_strX)
        Next
0:
        WriteXMLString(bu, "<City>", r_strCity)
        WriteXMLString(bu, "<State>", r_strState)
        WriteXMLString(bu, "<PostalCode>", r_strZip)
        WriteXMLString(bu, "<Country>", r_strCountry)

        PrintLine(bu, "</" & r_strWhat & "Address>")
        Exit Sub
L0:
        MsgBox("There was an error in WXCA " & Err.Number & " " & Err.Erl & " " & ErrorToString())
        Resume Next
    End Sub

    ''' <summary>
    ''' Maps DBNull to ""; any other value goes through VB's implicit conversion to String.
    ''' </summary>
    Public Function NullB(ByRef r_strTx As Object) As String
        If IsDBNull(r_strTx) Then
            NullB = ""
        Else
            NullB = r_strTx
        End If
    End Function

    ''' <summary>
    ''' Escapes a value for the XML files and returns it; r_strVlu is ByRef, so the caller's
    ''' variable is rewritten as well. Chr(183) becomes "-", Chr(160) becomes a plain space, and
    ''' each CRLF gets "&amp;#13;&amp;#10;" in front while the line break itself stays. Remaining
    ''' codes below 32 other than CR and LF, or above 9127, become "&amp;H", the decimal code and
    ''' ";", so a tab becomes "&amp;H9;".
    ''' </summary>
    Public Function EncodeSpecialCharacters(ByRef r_strVlu As String) As String
        '2010.10 Added apost
        On Error GoTo L0

        Dim k As Integer
        Dim l_lngI As Long
        ' "&" has to be replaced first so that the entities added on the following lines are not
        ' escaped again. For example, "a<b & c" gives "a&lt;b &amp; c".
        r_strVlu = Replace(r_strVlu, "&", "&amp;")
        r_strVlu = Replace(r_strVlu, "'", "&apos;")
        r_strVlu = Replace(r_strVlu, """", "&quot;")
        r_strVlu = Replace(r_strVlu, "<", "&lt;")
        r_strVlu = Replace(r_strVlu, ">", "&gt;")
        r_strVlu = Replace(r_strVlu, Chr(183), "-")
        r_strVlu = Replace(r_strVlu, Chr(160), " ")
        r_strVlu = Replace(r_strVlu, vbCrLf, "&#13;&#10;" & vbCrLf)
20:
        For l_lngI = 1 To Len(r_strVlu)
22:         k = Asc(Mid(r_strVlu, l_lngI, 1))
24:
26:         If (k < 32 Or k > 9127) And k <> 10 And k <> 13 Then
28:             r_strVlu = Replace(r_strVlu, Chr(k), "&H" & CStr(k) & ";")
30:
            End If
        Next
        EncodeSpecialCharacters = r_strVlu
        On Error GoTo 0
        Exit Function
L0:
        ' l_lngI is still 0 only when the error came before the character loop, which selects the
        ' shorter message.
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
L0:
        LogMe("Error in ShowHideAdd " & Err.Number & " " & Err.Erl & vbCr & Err.Description)
        Resume Next
    End Sub

    ''' <summary>
    ''' Appends one ACalAppointment element; index 1 truncates the file and writes a header with
    ''' DoWhat AddCalAppointment and an open DMARequest. Besides the item fields, it writes numbered
    ''' recipient name and address pairs, the first linked contact's name and, when found, its
    ''' e-mail, and the ContactID and AssociateID user properties. r_blnRecurring is only ever set
    ''' to True here, so the caller's flag accumulates across items.
    ''' </summary>
    Public Sub OutputAppointmentItems(ByRef SafeAppointment As Global.Redemption.SafeAppointmentItem, ByRef objAppointment As Outlook.AppointmentItem, ByVal r_strXMLFile As String, ByRef r_intNumOut As Short, ByRef r_objConFol As Outlook.MAPIFolder, ByRef r_blnRecurring As Boolean, ByVal v_strFolderStoreID As String)
        'Phase 4456
        Dim l_intF1 As Short
        Dim l_strResExeFile As String = ""
        On Error GoTo L0
1:      Dim l_strX As String
        Dim l_intCount As Short
        Dim l_strContact As String
        Dim l_objContact As Outlook.ContactItem
        Dim l_strEdit As String
        Dim l_intMeCount As Short
        Dim strApptColorLabel As String
        'ResExeFile must still be obtained for input parameters
        Dim l_obj As String = MyIniFile("")
        ' r_strXMLFile is ByVal here, so a name resolved through GetResFiles stays local to this
        ' call.
        If r_strXMLFile = "" Then
2:          GetResFiles(l_strResExeFile, r_strXMLFile)
        End If
3:      l_intF1 = FreeFile()
4:      If r_intNumOut = 1 Then
            FileOpen(l_intF1, r_strXMLFile, OpenMode.Output)
            'Sends the data to the XML file before transfering
            PrintLine(l_intF1, "<XML>")
            WriteXMLString(l_intF1, "<WebService>", IniTabData.txtWebService)
            WriteXMLString(l_intF1, "<DoWhat>", "AddCalAppointment")
            'Phase 4476
            l_strEdit = IIf(IniTabData.opbEditCal(0), "Y", "N")
            WriteXMLString(l_intF1, "<EditEach>", l_strEdit)
            l_strEdit = IIf(IniTabData.opbEditUpd(0), "Y", "N")
            WriteXMLString(l_intF1, "<EditEachUpdate>", l_strEdit)
            PrintLine(l_intF1, "<DMARequest requestID=""551156"" statusCode=""0""> ")
        Else
            FileOpen(l_intF1, r_strXMLFile, OpenMode.Append)
        End If
        'Begin Appointment Record
        PrintLine(l_intF1, "<ACalAppointment>")

10:     WriteXMLString(l_intF1, "<UserID>", IniTabData.txtResultsUser)
12:     WriteXMLString(l_intF1, "<Importance>", CStr(objAppointment.Importance))
        'Phase 5411
14:     WriteXMLString(l_intF1, "<Mileage>", objAppointment.Mileage)
16:     WriteXMLString(l_intF1, "<Start>", CStr(objAppointment.Start))
18:     WriteXMLString(l_intF1, "<EntryID>", objAppointment.EntryID)
        'Fix 3.06 (build 2499 twice)
        On Error GoTo L1
        ' The item's own store ID is preferred; if reading Parent.StoreID fails, L1 substitutes
        ' the current folder's store ID passed in by ResultsMe.
        Dim l_strStoreID As String = objAppointment.Parent.StoreID
        ' From here to the user-property reads, errors are skipped silently, so a field that
        ' cannot be read simply leaves its element out of the record.
        On Error Resume Next
19:     WriteXMLString(l_intF1, "<StoreID>", l_strStoreID)
20:     WriteXMLString(l_intF1, "<FStoreID>", v_strFolderStoreID)
        '#### Phase 3473
        'Phase 4426
22:     WriteXMLString(l_intF1, "<Duration>", objAppointment.Duration)
23:     WriteXMLString(l_intF1, "<AllDayEvent>", CStr(objAppointment.AllDayEvent))
25:     WriteXMLString(l_intF1, "<Categories>", objAppointment.Categories)
26:     WriteXMLString(l_intF1, "<Location>", objAppointment.Location)
        WriteXMLString(l_intF1, "<MeetingStatus>", CStr(objAppointment.MeetingStatus))
        WriteXMLString(l_intF1, "<Resources>", objAppointment.Resources)
        WriteXMLString(l_intF1, "<BillingInformation>", objAppointment.BillingInformation)
        'This code must calculate what the category LABEL is, not just the color value
        'Phase 4469 - 4472
28:     strApptColorLabel = GetApptColorLabel(objAppointment, SafeAppointment)
29:     WriteXMLString(l_intF1, "<Label>", strApptColorLabel)
30:     WriteXMLString(l_intF1, "<Subject>", objAppointment.Subject)
        WriteXMLString(l_intF1, "<Body>", objAppointment.Body)
        WriteXMLString(l_intF1, "<Sensitivity>", CStr(objAppointment.Sensitivity))
        WriteXMLString(l_intF1, "<ReminderSet>", CStr(objAppointment.ReminderSet))
        WriteXMLString(l_intF1, "<ReminderMinutesBeforeStart>", CStr(objAppointment.ReminderMinutesBeforeStart))
40:     WriteXMLString(l_intF1, "<RecurranceState>", CStr(objAppointment.RecurrenceState))
42:     WriteXMLString(l_intF1, "<Companies>", objAppointment.Companies)
44:     WriteXMLString(l_intF1, "<Importance>", CStr(objAppointment.Importance))
46:     WriteXMLString(l_intF1, "<IsRecurring>", CStr(objAppointment.IsRecurring))
        If objAppointment.IsRecurring Then r_blnRecurring = True
48:     WriteXMLString(l_intF1, "<RecipientCount>", CStr(objAppointment.Recipients.Count))
        ' Recipients are numbered from 1 after RecipientCount, so RecipientName1 pairs with
        ' RecipientAddress1, and so on.
        For l_intCount = 1 To objAppointment.Recipients.Count
50:         WriteXMLString(l_intF1, "<RecipientName" & l_intCount & ">", objAppointment.Recipients.Item(l_intCount).Name)
52:         WriteXMLString(l_intF1, "<RecipientAddress" & l_intCount & ">", objAppointment.Recipients.Item(l_intCount).Address)
        Next

54:     WriteXMLString(l_intF1, "<ContactCount>", objAppointment.Links.Count)

        ' Only the first link is looked up (l_intMeCount is 0 or 1), although ContactCount reports
        ' all of them.
        If objAppointment.Links.Count = 0 Then
            l_intMeCount = 0
        Else
            l_intMeCount = 1
        End If
        For l_intCount = 1 To l_intMeCount
            l_strContact = objAppointment.Links.Item(l_intCount).Name
56:         WriteXMLString(l_intF1, "<ContactName" & l_intCount & ">", l_strContact)
58:         m_strFind = "[FileAs] = """ & l_strContact & """"
59:         l_objContact = r_objConFol.Items.Find(m_strFind)
            ' Lookup order: the given Contacts folder by FileAs, then its subfolders, then every
            ' folder of every store through RecurseFindContact, which reads the filter set in
            ' m_strFind just above.
            If l_objContact Is Nothing AndAlso Not (r_objConFol.Folders Is Nothing) Then
                l_objContact = RecurseFindContact(r_objConFol.Folders)
            End If

62:         If l_objContact Is Nothing Then
64:             l_objContact = RecurseFindContact(golApp.GetNamespace("MAPI").Folders)
            End If

66:         If Not (l_objContact Is Nothing) Then
68:             WriteXMLString(l_intF1, "<ContactEMail" & l_intCount & ">", l_objContact.Email1Address)
            End If
        Next

70:     WriteXMLString(l_intF1, "<ImportanceHL>", CStr(objAppointment.Importance))
80:     WriteXMLString(l_intF1, "<RequiredAttendees>", objAppointment.RequiredAttendees)
82:     WriteXMLString(l_intF1, "<OptinalAttendees>", objAppointment.OptionalAttendees)
        On Error Resume Next
        l_strX = ""
        ' If reading the property fails, Resume Next leaves l_strX as "" and an empty element is
        ' written.
        l_strX = objAppointment.UserProperties.Item("ContactID")
        On Error GoTo L0
        WriteXMLString(l_intF1, "<ContactID>", l_strX)

        On Error Resume Next
        l_strX = ""
        l_strX = objAppointment.UserProperties.Item("AssociateID")
        On Error GoTo L0
        WriteXMLString(l_intF1, "<AssociateID>", l_strX)

        PrintLine(l_intF1, "</ACalAppointment>")
        FileClose(l_intF1)
        Exit Sub
L0:
        MsgBox("There was an error in OCI " & Err.Number & " " & Err.Erl & " " & ErrorToString())
        Resume Next
L1:
        l_strStoreID = v_strFolderStoreID
        Resume Next
    End Sub

    ''' <summary>
    ''' Depth-first search of the given folders and their subfolders for the first item matching
    ''' m_strFind. Folders whose Find raises an error are skipped, a match stops the search at every
    ''' level, and Nothing is returned when no folder matches.
    ''' </summary>
    Public Function RecurseFindContact(ByVal r_objFolders As Outlook.Folders) As Outlook.ContactItem
        Dim l_objContact As Outlook.ContactItem
        On Error GoTo L0
        Dim l_objFolder As Outlook.MAPIFolder
        For Each l_objFolder In r_objFolders
            On Error Resume Next
            l_objContact = l_objFolder.Items.Find(m_strFind)
            On Error GoTo L0
            If Not (l_objContact Is Nothing) Then Exit For
            If l_objFolder.Folders.Count > 0 Then
                l_objContact = RecurseFindContact(l_objFolder.Folders)
                If Not (l_objContact Is Nothing) Then Exit For
            End If
        Next
        RecurseFindContact = l_objContact
        Exit Function
L0:
        MsgBox("RFCErr: " & Err.Erl & " " & Err.Description)
        Resume Next
    End Function

    ''' <summary>
    ''' Task counterpart of OutputAppointmentItems. It writes an ATask element with start and due
    ''' dates, recipients, the first linked contact's e-mail as RecipientEMail1, and the ContactID
    ''' and AssociateID user properties. The header's DoWhat is AddTask, and only EditEach is
    ''' included.
    ''' </summary>
    Public Sub OutputTaskItems(ByRef SafeTask As Global.Redemption.SafeTaskItem, ByRef objTask As Outlook.TaskItem, ByRef r_strXMLFile As String, ByRef r_intNumOut As Short, ByRef r_objConFol As Outlook.MAPIFolder)
        'Phase 4465
        Dim l_strResExeFile As String
        On Error GoTo L0
        Dim l_intF1 As Short
        Dim l_strX As String
        Dim l_intCount As Short
        Dim l_strContact As String
        Dim l_objContact As Outlook.ContactItem
        Dim l_strEdit As String
        Dim l_intMeCount As Short
        'ResExeFile must still be obtained for input parameters
        Dim l_obj As String = MyIniFile("")
        ' r_strXMLFile is ByRef here, so a name resolved through GetResFiles goes back to the
        ' caller.
        If r_strXMLFile = "" Then
            GetResFiles(l_strResExeFile, r_strXMLFile)
        End If
        l_intF1 = FreeFile()

        If r_intNumOut = 1 Then
            FileOpen(l_intF1, r_strXMLFile, OpenMode.Output)
            'Sends the data to the XML file before transfering
            PrintLine(l_intF1, "<XML>")
            WriteXMLString(l_intF1, "<WebService>", IniTabData.txtWebService)
            WriteXMLString(l_intF1, "<DoWhat>", "AddTask")
            'Phase 4476
            l_strEdit = IIf(IniTabData.opbEditCal(0), "Y", "N")
            WriteXMLString(l_intF1, "<EditEach>", l_strEdit)
            PrintLine(l_intF1, "<DMARequest requestID=""551156"" statusCode=""0""> ")
        Else
            FileOpen(l_intF1, r_strXMLFile, OpenMode.Append)
        End If
        'Begin Task Record
        PrintLine(l_intF1, "<ATask>")

10:     WriteXMLString(l_intF1, "<UserID>", IniTabData.txtResultsUser)
12:     WriteXMLString(l_intF1, "<Importance>", CStr(objTask.Importance))
        '#### Phase 5411
14:     WriteXMLString(l_intF1, "<Mileage>", objTask.Mileage)
16:     WriteXMLString(l_intF1, "<Start>", CStr(objTask.StartDate))
18:     WriteXMLString(l_intF1, "<Due>", CStr(objTask.DueDate))
22:     WriteXMLString(l_intF1, "<Categories>", objTask.Categories)
30:     WriteXMLString(l_intF1, "<Subject>", objTask.Subject)
32:     WriteXMLString(l_intF1, "<Body>", objTask.Body)
34:     WriteXMLString(l_intF1, "<Sensitivity>", CStr(objTask.Sensitivity))
36:     WriteXMLString(l_intF1, "<ReminderSet>", CStr(objTask.ReminderSet))
38:
42:     WriteXMLString(l_intF1, "<Companies>", objTask.Companies)
44:     WriteXMLString(l_intF1, "<Importance>", CStr(objTask.Importance))
46:     WriteXMLString(l_intF1, "<IsRecurring>", CStr(objTask.IsRecurring))
48:     WriteXMLString(l_intF1, "<RecipientCount>", CStr(objTask.Recipients.Count))
        For l_intCount = 1 To objTask.Recipients.Count
50:         WriteXMLString(l_intF1, "<RecipientName" & l_intCount & ">", objTask.Recipients.Item(l_intCount).Name)
52:         WriteXMLString(l_intF1, "<RecipientAddress" & l_intCount & ">", objTask.Recipients.Item(l_intCount).Address)
        Next

        'Phase 5420
54:     WriteXMLString(l_intF1, "<ContactCount>", objTask.Links.Count)

        ' As with appointments, only the first link is looked up, whatever ContactCount reports.
        If objTask.Links.Count = 0 Then
            l_intMeCount = 0
        Else
            l_intMeCount = 1
        End If
        For l_intCount = 1 To l_intMeCount
            l_strContact = objTask.Links.Item(l_intCount).Name
56:         WriteXMLString(l_intF1, "<ContactName" & l_intCount & ">", l_strContact)
58:         m_strFind = "[FileAs] = """ & l_strContact & """"
            'For unknown reasons, sometimes we do not find existing contacts.
59:         l_objContact = r_objConFol.Items.Find(m_strFind)
            If l_objContact Is Nothing AndAlso Not (r_objConFol.Folders Is Nothing) Then
                l_objContact = RecurseFindContact(r_objConFol.Folders)
            End If

62:         If l_objContact Is Nothing Then
64:             l_objContact = RecurseFindContact(golApp.GetNamespace("MAPI").Folders)
            End If

66:         If Not (l_objContact Is Nothing) Then
68:             WriteXMLString(l_intF1, "<RecipientEMail" & l_intCount & ">", l_objContact.Email1Address)
            End If
        Next

80:
82:
        On Error Resume Next
84:     l_strX = ""
        l_strX = objTask.UserProperties.Item("ContactID")
        On Error GoTo L0
86:     WriteXMLString(l_intF1, "<ContactID>", l_strX)

        On Error Resume Next
        l_strX = ""
        l_strX = objTask.UserProperties.Item("AssociateID")
        On Error GoTo L0
        WriteXMLString(l_intF1, "<AssociateID>", l_strX)

        PrintLine(l_intF1, "</ATask>")
        FileClose(l_intF1)
        Exit Sub
L0:
        MsgBox("There was an error in OCI " & Err.Number & " " & Err.Erl & " " & ErrorToString())
        Resume Next
    End Sub

    ''' <summary>
    ''' Reads a numeric property of the appointment through Redemption and passes a nonzero value N
    ''' to GetCalLabelsCB, which fetches that single caption. A zero value skips the lookup, and the
    ''' function returns Nothing.
    ''' </summary>
    Public Function GetApptColorLabel(ByVal objAppt As Outlook.AppointmentItem, ByVal safeAppt As Global.Redemption.SafeAppointmentItem) As String
        Dim l_intCategoryColor As Integer
        'Phase 5443
        Dim l_strLabels(11) As String
        l_intCategoryColor = safeAppt.Fields(-2122842109)

        If l_intCategoryColor <> 0 Then
            GetApptColorLabel = GetCalLabelsCB(objAppt.Parent, l_strLabels, l_intCategoryColor)
        End If
    End Function

    ''' <summary>
    ''' Works only on a folder whose default item type is appointment: it opens an explorer on the
    ''' folder and reads the captions of command bar controls with consecutive IDs. With
    ''' r_intJustOne 0 all ten IDs from 6850 are read; otherwise only 6850 + N - 1. Each caption
    ''' found is stored at index ID - 6849 of the caller's array, so N = 3 fills r_strLabels(3). The
    ''' captions are joined with ";" without a leading separator, missing controls are skipped, and
    ''' any other folder gives "".
    ''' </summary>
    Public Function GetCalLabelsCB(ByVal objFolder As Outlook.MAPIFolder, ByVal r_strLabels() As String, Optional ByVal r_intJustOne As Integer = 0) As String
        Dim objExp As Outlook.Explorer
        Dim objCB As CommandBarButton
        Dim objCmdBars As CommandBars
        Dim l_lngFC As Integer
        Dim l_lngLC As Integer
        Dim l_strLabelList As String
        Dim i As Integer

        If objFolder.DefaultItemType = Outlook.OlItemType.olAppointmentItem Then
            objExp = objFolder.GetExplorer()
            objCmdBars = objExp.CommandBars
            If r_intJustOne = 0 Then
                l_lngFC = 6850
                l_lngLC = 6859
            Else
                l_lngFC = 6850 + r_intJustOne - 1
                l_lngLC = l_lngFC
            End If
            For i = l_lngFC To l_lngLC
                objCB = objCmdBars.FindControl(, i)
                If Not (objCB Is Nothing) Then
                    l_strLabelList = l_strLabelList & ";" & objCB.Caption
                    r_strLabels(i - 6849) = objCB.Caption
                End If
            Next
        End If
        GetCalLabelsCB = Mid(l_strLabelList, 2)
        objCmdBars = Nothing
        objCB = Nothing
        objExp = Nothing
    End Function

    ''' <summary>
    ''' Repeatedly removes trailing spaces and one trailing CR/LF pair, so "Note" &amp; vbCrLf &amp;
    ''' vbCrLf &amp; " " becomes "Note"; a lone trailing CR or LF, or a tab, is kept.
    ''' </summary>
    Public Function StripEndCrLF(ByVal strTx As String) As String
        strTx = RTrim(strTx)
        While Right(strTx, 2) = vbCrLf
            strTx = RTrim(Left(strTx, Len(strTx) - 2))
        End While
        Return strTx
    End Function

    ''' <summary>
    ''' Returns True without asking unless obpConfirm(0) is set; then only an OK answer returns
    ''' True. A type starting with "blank" gets the fixed blank-activity question. Other types name
    ''' the count and add "s" when it exceeds 1, so ("EMail", 3) asks about 3 EMails.
    ''' </summary>
    Public Function ConfirmQuickAdd(ByVal r_strWhat As String, ByVal r_lngCount As Long) As Boolean
        ConfirmQuickAdd = True
        'Phase 5425
        If IniTabData.obpConfirm(0) Then
            Dim rsp As String
            If UCase(Left(Trim(r_strWhat), 5)) <> "BLANK" Then
                rsp = "Do you really want to transfer " & r_lngCount & " Outlook " & r_strWhat
                If r_lngCount > 1 Then rsp = rsp & "s"
                rsp = rsp & " into Results?"
            Else
                rsp = "Do you really want to add a blank activity record to Results?"
            End If
            ConfirmQuickAdd = MyMessageBox(rsp, 1, "Results -- QuickAdd Confirmation") = MsgBoxResult.Ok
        End If
    End Function

    ''' <summary>
    ''' Reads one INI value through GetPrivateProfileString and keeps the number of characters the
    ''' call reports, so a missing key yields strDefault and a value longer than the buffer is cut
    ''' short.
    ''' </summary>
    Public Function GetIniParam(ByVal IniFi As String, ByVal App1 As String, ByVal Param As String, ByVal strDefault As String) As String
        On Error GoTo L0
21:     Dim rtnStr As String
        Dim res As Integer
        Dim VSize As Integer = 200
        ' The API writes into this preallocated 200-character buffer, and Left trims it to the
        ' returned length.
        rtnStr = Space$(VSize) '     initialize the buffer
        ' Returns variable rtnStr nothing or vacant then returns default value back
31:     res = GetPrivateProfileString(App1, Param, strDefault, rtnStr, VSize, IniFi)
41:     Dim l_strVlu As String = Left(rtnStr, res)
51:     GetIniParam = l_strVlu
        Exit Function
L0:
        MsgBox("There was an Error in GIP " & Err.Erl & " " & Err.Description & vbCrLf & "App1: [" & App1 & "]" & vbCrLf & "VSize, IniFi: " & VSize & " [" & IniFi & "]" & vbCrLf & "Param [" & Param & "]" & vbCrLf & "Vlu: [" & rtnStr & "] ")
        Resume Next
    End Function

    ''' <summary>
    ''' Shows a named notice according to its flags and returns True when the caller must stop. In
    ''' web output mode three keys are built in; otherwise text and flags come from the message
    ''' file, whose name is cached in a Static until "*reset*" clears it along with the list of
    ''' shown keys. "-ALWAYS-" shows every time, and "-ONCE-" only while the key is missing from the
    ''' ^key^ list, because And binds tighter than Or. "-HALT-" returns True whether or not the text
    ''' was shown, and a missing message file returns False.
    ''' </summary>
    Public Function DisplayMyMessage(ByVal r_strWhatMsg As String) As Boolean
        'Allows for messages to the user that can be blocked once the user has been informed
        Static l_strCurrQAMessageFileText As String 'Current MMS file open for processing of messages for message blocking feature
        'Phase 4427
        Static l_strDidMessages As String 'value to keep track of which messages have been displayed already
        '#### Phase 3468
        Dim l_strMsg As String
        Dim l_strInfo As String
        DisplayMyMessage = False
        If r_strWhatMsg = "*reset*" Then 'Did we just reset the message flags?  If Yes, then clear messages flag string
            l_strCurrQAMessageFileText = ""
            l_strDidMessages = ""
        Else 'Not resetting flags, must do some work

            '#### Phase 3469
            If IniTabData.opbOutputTo(1) Then
                Dim l_strT As String
                l_strT = UCase(Trim(r_strWhatMsg))
                ' With these flags the calendar key shows its text and halts on every call, the
                ' recurrence key shows once per reset and continues, and the mail key neither
                ' shows nor halts; keys are compared upper-cased, and any other key gives no text
                ' and False.
                If l_strT = "[RECURRANCE]" Then
                    l_strMsg = "Note: QuickAdd will only Add to Results this Occurrence of the Recurring Appointment"
                    l_strInfo = "-ONCE-CONTINUE-"
                ElseIf l_strT = "[CALAPPT_VALRORIX]" Then
                    l_strMsg = "ElriVia does not yet support Calendar transfer"
                    l_strInfo = "-ALWAYS-HALT-"
                ElseIf l_strT = "[EMAIL_VALRORIX]" Then
                    l_strMsg = "Note: ElriVia only supports transferring 1 EMail per click"
                    l_strInfo = "-NEVER-CONTINUE-"
                End If

            Else

                If l_strCurrQAMessageFileText = "" Then
                    l_strCurrQAMessageFileText = GetMessageFileName()
                    If l_strCurrQAMessageFileText = "" Then Exit Function
                End If
                'MMS File is Valid
                GetMessageFromFile(l_strCurrQAMessageFileText, r_strWhatMsg, l_strMsg, l_strInfo)
            End If
            If InStr(l_strInfo, "-ALWAYS-") > 0 Or InStr(l_strInfo, "-ONCE-") > 0 And InStr(l_strDidMessages, "^" & r_strWhatMsg & "^") = 0 Then
                MsgBox(l_strMsg)
            End If
            DisplayMyMessage = InStr(l_strInfo, "-HALT-") > 0
            ' Keys are recorded even when their flags are -ALWAYS- or -NEVER-; only -ONCE-
            ' consults this list.
            If InStr(l_strDidMessages, "^" & r_strWhatMsg & "^") = 0 Then
                l_strDidMessages = l_strDidMessages & "^" & r_strWhatMsg & "^"
            End If
        End If
        'Finished pocessing message based upon MMS file
    End Function

    ''' <summary>
    ''' Builds the message file path as the INI file's DIR_DATA value plus "XML\QAMessages.txt", so
    ''' DIR_DATA must end with a backslash. A missing INI file, an empty DIR_DATA or a missing
    ''' message file each shows a message and returns "".
    ''' </summary>
    Public Function GetMessageFileName() As String
        'Phase 4471
        'Access the INI file that contains the message flags for each user
        Dim l_strIniFile As String = IniTabData.txtResultsIni

        If Dir$(l_strIniFile) <> "" Then  'Does Ini file exist?
            Dim l_strDatDir As String
            l_strDatDir = GetIniParam(l_strIniFile, "General", "DIR_DATA", "")
            If l_strDatDir = "" Then
                MsgBox("The following INI File is missing the entry for DIR_DATA: " & l_strIniFile & ".  Please use the QuickAdd Configuration" & " to select the proper Results INI file.")
                Exit Function
            End If
            'Phase 4453
            GetMessageFileName = l_strDatDir & "XML\" & "QAMessages.txt"
        Else
            MsgBox("The INI file provided on the QuickAdd Configuration screen: '" & l_strIniFile & "' was not found.")
            Exit Function
        End If
        'Found the ini file
        If Dir$(GetMessageFileName) = "" Then 'Does MMs File exist?
            MsgBox("QA Message file is missing: " & GetMessageFileName)
            GetMessageFileName = ""
        End If
    End Function

    ''' <summary>
    ''' Expected layout: a line equal to the key, then the flags line, any lines up to one whose
    ''' trimmed text is "*START*", the message lines, and a line "*END*". The message lines are
    ''' joined with CRLF and the final CRLF is dropped. A missing key shows a message and leaves
    ''' both outputs ""; a missing *START* or *END* reads past end of file, which raises an error
    ''' this routine does not trap.
    ''' </summary>
    Public Sub GetMessageFromFile(ByVal s_strMessageFile As String, ByVal r_strWhatMsg As String, ByRef r_strMsg As String, ByRef r_strInfo As String)
        Dim l_intF As Short 'file number
        Dim l_strT As String

        r_strMsg = ""
        r_strInfo = ""
        l_intF = FreeFile()
        FileOpen(l_intF, s_strMessageFile, OpenMode.Input, OpenAccess.Read, OpenShare.Shared)
        ' Scans line by line for an exact match of the key, brackets and case included.
        Do While Not (EOF(l_intF)) And l_strT <> r_strWhatMsg 'loop looking for the right message
            l_strT = LineInput(l_intF)
        Loop
        If l_strT <> r_strWhatMsg Then
            MsgBox("Could not find message " & r_strWhatMsg & " in message file " & s_strMessageFile)
            FileClose(l_intF)
        Else
            '!REQ 1250 First line after message number contains the config flag
            r_strInfo = LineInput(l_intF)
            'Skip past until we hit the word *START* which signifies start of message
            Do While Trim(l_strT) <> "*START*"
                l_strT = LineInput(l_intF)
            Loop
            'After word *START* and the cr/lf the message begins
            l_strT = LineInput(l_intF)
            Do While Trim(l_strT) <> "*END*" 'Begin dumping the message file to r_strMsg
                r_strMsg = r_strMsg & l_strT & vbCrLf
                l_strT = LineInput(l_intF)
            Loop
            If Len(r_strMsg) Then
                r_strMsg = Left$(r_strMsg, Len(r_strMsg) - 2)
            End If
            FileClose(l_intF) 'Finished reading.  Now we close and exit
        End If
    End Sub

    ''' <summary>
    ''' Appends "^ " and the text to a fixed log file, opening and closing it on each call;
    ''' "*START*" truncates the file instead and writes a start line. Any error is swallowed, so
    ''' logging never interrupts its caller.
    ''' </summary>
    Public Sub LogMe(ByVal v_strTx As String)
        On Error GoTo L0
        Dim intLogFil As Short
        Dim l_strLogFile As String

        l_strLogFile = "c:\results_data\qares.txt"

        intLogFil = FreeFile()
        If v_strTx = "*START*" Then
            FileOpen(intLogFil, l_strLogFile, OpenMode.Output)
            PrintLine(intLogFil, "started 1.02 at " & Now & "  5.10b")
        Else
            FileOpen(intLogFil, l_strLogFile, OpenMode.Append)
            PrintLine(intLogFil, "^ " & v_strTx)
        End If
        FileClose(intLogFil)
        Exit Sub
L0:
    End Sub

    ''' <summary>
    ''' Drops the last four characters of the XML name, then appends "_", the index, the user name
    ''' and ".MSG": "C:\D\ResultsQuickAdd_u1.XML" with index 2 and user "u1" gives
    ''' "C:\D\ResultsQuickAdd_u1_2u1.MSG". ResultsMe's SaveAs and the MsgFile element in
    ''' WriteXMLEMailFile both call this, so they agree on the name.
    ''' </summary>
    Public Function MakeMsgFileName(ByVal v_strXMLFile As String, ByVal v_intNum As Short) As String
        Dim l_strT As String

        l_strT = Left(v_strXMLFile, Len(v_strXMLFile) - 4)
        l_strT = l_strT & "_" & Trim(Str(v_intNum))
        l_strT = l_strT & IniTabData.txtResultsUser
        l_strT = l_strT & ".MSG"

        MakeMsgFileName = l_strT
    End Function

    ''' <summary>
    ''' Checks that the INI and executable files exist, but only in local output mode. A Dir error
    ''' on a malformed path counts as not found. Each missing file shows a message and makes the
    ''' result False; web mode always returns True.
    ''' </summary>
    Public Function ValidateFiles() As Boolean
        LogMe("ValidateFiles: " & IniTabData.txtResultsIni)
        Dim l_strTx As String
        ValidateFiles = True
        'Phase 4465
        If IniTabData.opbOutputTo(0) Then
            On Error GoTo L0
            l_strTx = Dir(IniTabData.txtResultsIni)
            On Error GoTo 0
            If l_strTx = "" Then
                MsgBox("Please check the QuickAdd configuration and fix the .ini file setting. (" & IniTabData.txtResultsIni & ")")
                ValidateFiles = False
            End If
            'Dir$ returns "" if the file is not found
            On Error GoTo L0
            l_strTx = Dir$(IniTabData.txtResultsExe, FileAttribute.Normal)
            On Error GoTo 0
            If l_strTx = "" Then
                MsgBox("Please check the QuickAdd configuration and fix the .exe file setting. (" & IniTabData.txtResultsExe & ")")
                ValidateFiles = False
            End If
        End If
90:     Exit Function

L0:
        l_strTx = ""
        Resume Next
    End Function

    ''' <summary>
    ''' Opens the mail through a Redemption RDO session that shares Outlook's MAPI session, and
    ''' returns the sender's SMTP address. strRecipients gets each recipient followed by "^": the
    ''' SMTP address, a property read directly when that is empty, or "n/a" when there is no address
    ''' entry. r_strX5FirstRecip gets the first one, so a@x and b@y give "a@x^b@y^" and "a@x", and
    ''' no recipients give "IDK".
    ''' </summary>
    Public Function X500(ByVal v_strFolderID As String, ByVal v_strEntryID As String, ByRef strRecipients As String, ByRef r_strX5FirstRecip As String) As String
        Dim i As Integer
        Dim l_blnTrapped As Boolean
        On Error GoTo L0
5:      LogMe(" ")
        LogMe("-----------------------------------")
        LogMe(Now & " X500 started... folder id/entry id[" & v_strFolderID & "][" & v_strEntryID & "]")

10:     Dim l_strPR_SMTPADDRESS_W As String
        Dim l_strX5 As String
        'Phase 4480
        Dim l_rdoSes As Global.Redemption.RDOSession = Redemption.RedemptionLoader.new_RDOSession()
        Dim l_rdoMail As Global.Redemption.RDOMail
20:
21:     On Error GoTo L1
22:     Dim l_objSes As Outlook.NameSpace = golApp.GetNamespace("MAPI")
        On Error GoTo L0
        ' l_blnTrapped is set by L1 when GetNamespace on golApp failed; golApp is then replaced
        ' for every later caller, not just this one.
        If l_blnTrapped Then
            LogMe(" Trapped by golap in x500, setting to application of " & gActivatedExplorer.Caption)
23:         golApp = gActivatedExplorer.Application
25:         l_objSes = golApp.GetNamespace("MAPI")
        End If
28:     l_rdoSes.MAPIOBJECT = l_objSes.MAPIOBJECT
30:     l_rdoMail = l_rdoSes.GetMessageFromID(v_strEntryID, v_strFolderID)
        l_strX5 = "X5 Subj, Sender Email, type and SMTP: " & "[" & l_rdoMail.Subject & "] " & "[" & l_rdoMail.SenderEmailAddress & "]"
        LogMe(l_strX5)
40:     X500 = l_rdoMail.Sender.SMTPAddress

60:     strRecipients = ""
        r_strX5FirstRecip = ""
        LogMe("Count of recipients" & l_rdoMail.Recipients.Count)
70:     For Each Recipient As Object In l_rdoMail.Recipients
            'Phase 4426
80:         Dim ae = Recipient.AddressEntry
            i = i + 1
            LogMe("=== Recip # " & i & " ==== {" & If(ae Is Nothing, "", ae.Name) & "}")
            If ae Is Nothing Then
82:             strRecipients = strRecipients & "n/a" & "^"
                LogMe("Then Path: AE Is Nothing")
            Else
84:             LogMe("Else Path: SMTPaddress = [" & ae.SMTPAddress & "] & asc: " & Asc(ae.SMTPAddress & " ") & " len: " & Len(ae.SMTPAddress))
85:             LogMe("Else Path: Address = [" & ae.Address & "] & asc: " & Asc(ae.Address & " ") & " len: " & Len(ae.Address))
                ' An empty SMTPAddress falls back to a property read directly from the recipient's
                ' fields.
                If ae.SMTPAddress <> "" Then
                    strRecipients = strRecipients & ae.SMTPAddress & "^"
                Else
88:                 l_strPR_SMTPADDRESS_W = Recipient.Fields(972947486)
89:                 LogMe("Else Alex: [" & l_strPR_SMTPADDRESS_W & "]")
                    strRecipients = strRecipients & l_strPR_SMTPADDRESS_W & "^"
                End If
92:
            End If
            ' Set only on the first pass, while strRecipients holds exactly one entry and its
            ' trailing "^".
            If r_strX5FirstRecip = "" Then r_strX5FirstRecip = Left(strRecipients, Len(strRecipients) - 1)
94:
        Next
210:
240:    LogMe("X500 done, x500, recip: [" & X500 & "] {" & strRecipients & "}")
250:    If strRecipients = "" Then
            strRecipients = "IDK"
            LogMe("Set recip to IDL")
        End If

        Exit Function
L0:
        ' Failures reported with Erl 30 or 40 (opening the message or reading its sender) set the
        ' result to "" and are only logged; other errors are also shown. Either way Resume Next
        ' continues, so later steps still run.
        If Err.Erl = 40 Or Err.Erl = 30 Then
            LogMe(Now & " X500 set to blank, login problem UNLESS MAIL NOT YET SENT, THEN IT IS NORMAL. " & vbCrLf & "   erl, err: " & Err.Erl & " " & Err.Description)
            X500 = ""
        Else
            l_strX5 = "X500 Err (a): " & Err.Erl & " " & Err.Number & vbCrLf & Err.Description & vbCrLf & "folder id: [" & v_strFolderID & "]"
            LogMe(l_strX5)
            MsgBox(l_strX5)
        End If
        Resume Next
L1:
        l_blnTrapped = True
        Resume Next
    End Function

    ''' <summary>
    ''' Looks in the INI file's DIR_DATA folder (default "c:\") for
    ''' "Keep-In-Touch_Request_&lt;user&gt;_&lt;rev&gt;.txt", then for the shared
    ''' "Keep-In-Touch_Request_&lt;rev&gt;.txt". Returns "" when neither exists, showing a message
    ''' only if the body contains the template's revision marker sentence.
    ''' </summary>
    Public Function FindTouchFile(ByVal v_strRevision As String, ByVal v_strBody As String) As String
        FindTouchFile = ""
        Dim l_strDatDir As String
        Dim l_strX5User As String
        'Phase 4479
        Dim l_strIniFile As String = IniTabData.txtResultsIni
        LogMe("Trying to read data directory from INI file: [" & l_strIniFile & "]")
        l_strDatDir = GetIniParam(l_strIniFile, "General", "DIR_DATA", "c:\")
        l_strX5User = IniTabData.txtResultsUser
        FindTouchFile = l_strDatDir & "Keep-In-Touch_Request_" & l_strX5User & "_" & v_strRevision & ".txt"
        If Dir$(FindTouchFile, FileAttribute.Normal) = "" Then
            FindTouchFile = l_strDatDir & "Keep-In-Touch_Request_" & v_strRevision & ".txt"
            If Dir$(FindTouchFile, FileAttribute.Normal) = "" Then
                If InStr(v_strBody, "---> please do not change, file revision") > 0 Then
                    MsgBox("Could not find the Keep-In-Touch Template file: " & FindTouchFile)
                End If
                FindTouchFile = ""
            End If
        End If
    End Function

    ''' <summary>
    ''' Returns 0 when the mail is not a reply to a Keep-In-Touch template, 2 when an earlier update
    ''' exists and the user answers No, and 1 after writing one SITData record to the SIT file.
    ''' Non-breaking spaces in the body become plain spaces first, so label matching in
    ''' FindDataInEMail sees ordinary spaces. IsItStayInTouch fills the local template path that
    ''' WriteXMLStayInTouch then reads.
    ''' </summary>
    Public Function StayInTouch(ByVal v_strTouchTemplate As String, ByVal v_strBody As String, ByVal v_strSubject As String, ByVal v_strXMLFile As String, ByVal v_strEntryID As String, ByVal v_strStoreID As String, ByVal v_strMileage As String) As Integer
        'See also Bug 983.
        v_strBody = Replace(v_strBody, Chr(160), " ")
        LogMe("SITSVILLE 100 ")
        Dim l_strMsg As String
        Dim l_blnSIT As Boolean
        IsItStayInTouch(v_strTouchTemplate, v_strBody, v_strSubject, l_blnSIT)
        LogMe("SITSVILLE 200 " & l_blnSIT)
        If l_blnSIT = False Then
            StayInTouch = 0 'Phase 5441
            Exit Function
        Else
            StayInTouch = 1 'Phase 5441
            ' Any positive Mileage value counts as an earlier update; the first 250 body
            ' characters are shown for context.
            If Val(v_strMileage) > 0 Then
                l_strMsg = "The Keep-In-Touch message for this Contact (ID #" & v_strMileage & _
                    ") was previously updated.  Do you really want to update the corresponding Results Contact record again?"
                l_strMsg = l_strMsg & vbCrLf & vbCrLf & Left(v_strBody, 250) & "..."
                If MsgBox(l_strMsg, vbYesNo) = vbNo Then
                    StayInTouch = 2 'Phase 5441
                    Exit Function
                End If
            End If

            LogMe("SITSVILLE 800 WRiting XML")
            WriteXMLStayInTouch(v_strXMLFile, v_strTouchTemplate, v_strBody, 0, v_strEntryID, v_strStoreID)
            LogMe("SITSVILLE 900 Writing XML")
        End If
    End Function

    ''' <summary>
    ''' Sets funcValue True only when four checks pass. The body must name a template revision, the
    ''' template file must exist, and the subject must contain the template's first line, compared
    ''' case-insensitively without any "Subject:" prefix. Finally, the labeled ContactID value in
    ''' the body must be a positive number. The revision is the 4 characters starting one past the
    ''' end of "file revision:", so "file revision: 0102" gives "0102". Web output mode never
    ''' matches, and r_strTouchTemplate returns the path even when funcValue stays False.
    ''' </summary>
    Public Sub IsItStayInTouch(ByRef r_strTouchTemplate As String, ByVal v_strBody As String, ByVal v_strSubject As String, ByRef funcValue As Boolean)
        Dim l_intF1 As Short
        Dim l_strT As String
        Dim l_strField As String
        Dim l_strFileValue As String
        Dim l_strRestOf As String
        'Phase 4472
        funcValue = False

        'Phase 4476
        If IniTabData.opbOutputTo(1) Then Exit Sub
        'fixed 2010.7.2 build 1425
        Dim l_intX As Integer
        Dim l_strRev As String
        'Phase 3476
        l_intX = InStr(v_strBody, "file revision:")
        If l_intX = 0 Then
            Exit Sub
        End If
        l_strRev = Mid(v_strBody, l_intX + 15, 4)
        r_strTouchTemplate = FindTouchFile(l_strRev, v_strBody)
        If r_strTouchTemplate = "" Then Exit Sub

        l_intF1 = FreeFile()
        FileOpen(l_intF1, r_strTouchTemplate, OpenMode.Input, OpenAccess.Read, OpenShare.Shared)
        l_strT = LineInput(l_intF1)
        l_strT = Trim(l_strT)
        'Phase 3474
        If UCase(Left(l_strT, 8)) = "SUBJECT:" Then
            ' Mid from 9 drops the 8-character "SUBJECT:" prefix.
            l_strT = Mid(l_strT, 9)
            l_strT = Trim(l_strT)
        End If
        ' An empty first template line matches every subject, because InStr finds an empty string
        ' at position 1.
        If InStr(UCase(v_strSubject), UCase(l_strT)) > 0 Then
            l_strT = "x"
            ' l_strT is primed with "x" so the scan can start; it stops at the first template line
            ' holding {CONTACTID}, which must have label text before it to be used.
            Do While Not (EOF(l_intF1)) And InStr(UCase(l_strT), "{CONTACTID}") = 0  'loops looking for the field names
                l_strT = LineInput(l_intF1)
            Loop
            'At this point the while loop should be sitting on the line with the Contact ID in it
            On Error GoTo L0
410:        If InStr(UCase(l_strT), "{CONTACTID}") > 1 Then
                'Take the field name.  Search for it and its value in the QA line.
420:            l_strField = WhatIsLeftOf("{CONTACTID}", l_strT, l_strRestOf)
440:            l_strFileValue = FindDataInEMail(v_strBody, l_strField, l_strRestOf)
450:
                'if data in Stay in touch is greater than zero then we get stay in touch
460:            funcValue = Val(l_strFileValue) > 0
470:
            End If
        End If
        FileClose(l_intF1)
        Exit Sub

L0:
        MsgBox("Unexpected error in IsItStayInTouch " & Err.Number & Err.Erl & vbCrLf & ErrorToString())
        Resume Next
    End Sub

    ''' <summary>
    ''' Splits a template line around a {FIELD} placeholder. It returns the label between the
    ''' previous "}" (or the line start) and the field, and sets r_strToRight to the text after the
    ''' field, up to the next "{". For "Name: {FIRST} Last: {LAST} end" and "{LAST}", it returns
    ''' "Last:" with r_strToRight "end". The field must occur in the line; matching ignores case.
    ''' </summary>
    Public Function WhatIsLeftOf(ByVal v_strField As String, ByVal v_strLine As String, ByRef r_strToRight As String) As String
        Dim l_intX As Integer
        Dim l_strX As String
        l_intX = InStr(UCase(v_strLine), UCase(v_strField))
        Dim l_i2 As Integer
        l_i2 = l_intX + Len(v_strField)
        l_strX = Left(v_strLine, l_intX - 1)
        l_intX = InStrRev(l_strX, "}")
        If l_intX > 0 Then l_strX = Mid(l_strX, l_intX + 1)

        r_strToRight = Trim(Mid(v_strLine, l_i2))
        l_intX = InStr(r_strToRight, "{")
        If l_intX > 0 Then r_strToRight = Trim(Left(r_strToRight, l_intX - 1))

        WhatIsLeftOf = Trim(l_strX)
    End Function

    ''' <summary>
    ''' Finds v_strToLeft in the body, falling back to its first four characters, and returns the
    ''' trimmed text after it up to v_strToRight, or up to the first CR or LF when that is empty.
    ''' r_strBody is ByRef and is cut to start at that terminator. For "ID: 12" &amp; vbCrLf &amp;
    ''' "Ext: 5" and "ID:", it returns "12" and leaves vbCrLf &amp; "Ext: 5". An unfound label
    ''' returns Nothing with the body untouched.
    ''' </summary>
    Public Function FindDataInEMail(ByRef r_strBody As String, ByVal v_strToLeft As String, ByVal v_strToRight As String) As String
        Dim l_intX As Long
        Dim l_intY As Long
        Dim l_strX As String
        Dim l_lngI As Long
        On Error GoTo L0
10:     l_intX = InStr(r_strBody, v_strToLeft)
15:
        If l_intX = 0 Then
20:         l_intX = InStr(r_strBody, Left(v_strToLeft, 4))
22:         If l_intX = 0 Then
                LogMe("FDIE I can't find [" & v_strToLeft & "] in " & vbCrLf & r_strBody)
                Exit Function
            End If
25:         For l_lngI = l_intX To Math.Min(l_intX + 50, Len(r_strBody))
                l_strX = l_strX & Asc(Mid(r_strBody, l_lngI, 1)) & " "
            Next
30:
35:
        End If
40:     r_strBody = Mid(r_strBody, l_intX + Len(v_strToLeft))
45:
50:     If v_strToRight = "" Then
            l_intX = InStr(r_strBody, vbCr)
            l_intY = InStr(r_strBody, vbLf)
            ' Whichever of CR or LF comes first ends the value; with neither present, the value
            ' runs to the end of the body.
            If l_intY > 0 And (l_intX = 0 Or l_intY < l_intX) Then l_intX = l_intY
        Else
55:         l_intX = InStr(r_strBody, v_strToRight)
        End If
60:
65:     If l_intX = 0 Then l_intX = Len(r_strBody) + 1
70:     FindDataInEMail = Trim(Left(r_strBody, l_intX - 1))
72:     LogMe("Found Data: [" & FindDataInEMail & "]")
75:     r_strBody = Mid(r_strBody, l_intX)
        Exit Function
L0:
        LogMe("FDIErr: " & Err.Description & Err.Erl & vbCrLf & r_strBody)
        MsgBox("Why is there an FDIErr: " & Err.Description & " " & Err.Erl & " body is now" & vbCrLf & r_strBody)
    End Function

    ''' <summary>
    ''' Appends to the SIT file and writes its StayInTouch header with an open DMARequest only when
    ''' the file is empty. v_intWriteWhat 0 writes one SITData record: EntryID and StoreID, then,
    ''' for every {FIELD} on every template line, the value found in the body, tagged with the field
    ''' name without braces. 3 closes DMARequest and XML; any other value writes nothing beyond the
    ''' header check.
    ''' </summary>
    Public Sub WriteXMLStayInTouch(ByVal v_strXMLFile As String, ByVal v_strTouchTemplate As String, ByVal v_strBody As String, ByVal v_intWriteWhat As Short, ByVal v_strEntryID As String, ByVal v_strStoreID As String)
        'Phase 4453
        Dim intXML As Short
        Dim l_strFieldNam As String
        Dim l_strFieldValu As String
        Dim l_strX As String
        Dim l_strL As String
        Dim l_strR As String
        Dim l_intY As Integer
        Dim l_intZ As Integer
        Dim l_objStuff As Object = MyIniFile("")
        Dim l_strTx As String
        Dim l_intF2 As Short
        '#### Phase 3446 Stay in touch data can be put in XML by user.
        If v_strXMLFile = "" Then
            GetResFiles(l_strTx, v_strXMLFile)
        End If
        ' The replacement is case-sensitive and matches the name GetResFiles builds:
        ' "C:\D\ResultsQuickAdd_u1.XML" gives "C:\D\ResultsSIT_u1.XML", the same file
        ' DeleteXMLFiles removes.
        v_strXMLFile = Replace(v_strXMLFile, "QuickAdd", "SIT")
        intXML = FreeFile()
        FileOpen(intXML, v_strXMLFile, OpenMode.Append)
        ' LOF 0 means a new or empty file, so the header is written once per file no matter how
        ' many records follow.
        If LOF(intXML) = 0 Then 'Starts the XML file with the necessary Tag transfer
            PrintLine(intXML, "<XML>")
            WriteXMLString(intXML, "<WebService>", IniTabData.txtWebService)
            WriteXMLString(intXML, "<DoWhat>", "StayInTouch")

            'Phase 4476
            l_strX = IIf(IniTabData.opbEditCal(0), "Y", "N")
            WriteXMLString(intXML, "<EditEach>", l_strX)

            l_strX = IIf(IniTabData.opbEditUpd(0), "Y", "N")
            WriteXMLString(intXML, "<EditEachUpdate>", l_strX)
            PrintLine(intXML, "<DMARequest requestID=""551149"" statusCode=""0""> ")
        End If

        If v_intWriteWhat = 0 Then 'Write the data of a record from the template
            PrintLine(intXML, "<SITData>")

            l_intF2 = FreeFile()
            FileOpen(l_intF2, v_strTouchTemplate, OpenMode.Input, OpenAccess.Read, OpenShare.Shared)

            WriteXMLString(intXML, "<::EntryID>", v_strEntryID)
            WriteXMLString(intXML, "<::StoreID>", v_strStoreID)

            ' v_strBody is consumed by FindDataInEMail as each field is found, so the body's
            ' fields must appear in the same order as the template's placeholders.
            Do While Not (EOF(l_intF2))
                l_strL = LineInput(l_intF2)
                ' Each "{" starts a placeholder that runs to the next "}"; the search then
                ' continues from one past that "{".
                l_intY = InStr(l_strL, "{")
                Do While l_intY > 0
                    l_intZ = InStr(l_intY, l_strL, "}")
                    l_strFieldNam = Mid(l_strL, l_intY, l_intZ - l_intY + 1)
                    l_strR = WhatIsLeftOf(l_strFieldNam, l_strL, l_strX)
                    l_strFieldValu = FindDataInEMail(v_strBody, l_strR, l_strX)
                    l_strFieldNam = Mid(l_strFieldNam, 2, Len(l_strFieldNam) - 2)
                    ' The position in " EMAIL EMAIL2 WEBSITE" controls hyperlink stripping: EMAIL
                    ' gives 2 and EMAIL2 gives 8, both under 11 and flagged as e-mail, while
                    ' WEBSITE gives 15.
                    l_intZ = InStr(" EMAIL EMAIL2 WEBSITE", UCase(l_strFieldNam))
                    If l_intZ > 0 Then
                        OffWithTheHyperlink(l_strFieldValu, l_intZ < 11)
                    End If

                    WriteXMLString(intXML, "<" & l_strFieldNam & ">", l_strFieldValu)
                    l_intY = InStr(l_intY + 1, l_strL, "{")
                Loop
            Loop
            PrintLine(intXML, "</SitData>")
        ElseIf v_intWriteWhat = 3 Then 'put end of file markers on the xml file
            PrintLine(intXML, "</DMARequest>")
            PrintLine(intXML, "</XML>")
        End If
        FileClose(l_intF2)
        'xml should always be open
        FileClose(intXML)

    End Sub

    ''' <summary>
    ''' Only the mail branch of ResultsMe calls this, removing both the QuickAdd XML and its SIT
    ''' counterpart so that records never append to an earlier run's files; the contact and
    ''' appointment writers rely on index 1 truncating instead. A failed delete shows a message and
    ''' skips the rest.
    ''' </summary>
    Public Sub DeleteXMLFiles()
        Dim l_strResExeFile As String
        Dim l_strResXMLFile As String
        GetResFiles(l_strResExeFile, l_strResXMLFile)
        If Dir$(l_strResXMLFile, FileAttribute.Normal) <> "" Then
            On Error GoTo L0
            Kill(l_strResXMLFile)
            On Error GoTo 0
        End If
        l_strResXMLFile = Replace(l_strResXMLFile, "QuickAdd", "SIT")
        If Dir$(l_strResXMLFile, FileAttribute.Normal) <> "" Then
            On Error GoTo L0
            Kill(l_strResXMLFile)
            On Error GoTo 0
        End If
        Exit Sub
L0:
        MsgBox("Unable to delete " & l_strResXMLFile & ".  Please obtain proper rights and try again")
    End Sub

    ''' <summary>
    ''' Resolves an address by putting it on the To line of a new, unsaved mail item created from a
    ''' new Outlook.Application, then reading the resolved entry's
    ''' GetExchangeUser.PrimarySmtpAddress. If the recipient does not resolve, or that read fails,
    ''' the input is returned unchanged.
    ''' </summary>
    Public Function fnGetSMTPAddress(ByRef ExchangeMailAddress As String) As String
        'This is used to get the SMTP Address for a given Exchange user.
        LogMe("  fnGetSMTP: [" & ExchangeMailAddress & "]")
        Dim objOl As Outlook.Application = New Outlook.Application
        Dim objMailItem As Outlook.MailItem = CType(objOl.CreateItem(Outlook.OlItemType.olMailItem), Outlook.MailItem)
        objMailItem.To = ExchangeMailAddress
        'Put a recipient in the "TO:" line in the new e-mail message
2:      objMailItem.Recipients.ResolveAll()
4:      On Error Resume Next
        'Returns the SMTP address if ResolveAll
        'is called and the Recipient has been resolved successfully
5:      If objMailItem.Recipients(1).Resolved Then
7:          fnGetSMTPAddress = objMailItem.Recipients(1).AddressEntry.GetExchangeUser.PrimarySmtpAddress()
9:          If Err.Number <> 0 Then fnGetSMTPAddress = ExchangeMailAddress
            LogMe("    Then: [" & fnGetSMTPAddress & "] " & Err.Number)
        Else
            fnGetSMTPAddress = ExchangeMailAddress
            LogMe("    Else: [" & fnGetSMTPAddress & "] not resolved")
        End If
        objMailItem = Nothing
        objOl = Nothing
        LogMe("  fnGetSMTP done: [" & fnGetSMTPAddress & "]")
    End Function

    Public Sub OffWithTheHyperlink(ByRef l_strData As String, ByVal v_blnEMail As Boolean)
        On Error GoTo L0
        LogMe("OWHyper: " & l_strData)
        Dim l_intX As Integer
5600:   l_intX = InStrRev(l_strData, Chr(34))
5610:   If l_intX > 0 And UCase(Left(l_strData, 9)) = "HYPERLINK" Then
5620:       l_strData = Mid(l_strData, l_intX + 1)
5630:
        End If
        LogMe("OwHyper Now: " & l_strData)
        Exit Sub
L0:
        MsgBox("Error in HyperLink Removal " & Err.Description & Err.Erl & vbCrLf & Left(l_strData, 100))
        Resume Next
    End Sub

    Public Function MyMessageBox(ByVal strTx As String, ByVal intButtons As Integer, Optional ByVal strTitle As String = "") As Integer
        Return MsgBox(strTx, intButtons, strTitle)
    End Function

    Public Sub MyDoEvents()
        System.Windows.Forms.Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Configuration shared through IniTabData. The opb and obp arrays are option groups whose
    ''' indexes 0 and 1 are alternatives. opbOutputTo(0) selects the local executable and (1) the
    ''' web one, and opbSaveBody(1) blanks mail bodies in records. opbSaveMsg(0), opbEditCal(0),
    ''' opbEditUpd(0), opbMatchEMail(0) and obpConfirm(0) each switch their feature on.
    ''' </summary>
    Public Structure IniDataStructure
        Dim txtResultsUser As String
        Dim txtResultsExe As String
        Dim txtResultsPW As String
        Dim txtResultsWebExe As String
        Dim txtWebService As String
        Dim txtResultsIni As String
        ''' <summary>
        ''' The user's own addresses separated by CR; ItsASentMail searches the whole text, and
        ''' FirstUserEMailAddress takes the first line.
        ''' </summary>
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
        'Phase 4465
        Dim txtNoActivity As String
        Dim txtActivityStatus As String
        Dim txtActivityAssignTo As String
        Dim txtActivityCompleted As String
    End Structure

End Module
End Namespace
