' Drives an e-mail compose-and-send dialog. Callers set the public fields before the form loads.
' The Load handler merges those fields with the system configuration to fill in the recipients,
' body, attachments and check boxes. The Send, Compose and auto-send paths then run DoTheEMailing
' and, if it succeeds and the user asked for it, CreateActivityRecords. DoTheEMailing checks and
' tidies the address lists, chooses an HTML or plain body, and hands everything to
' MAPIHelper.SendMail. CreateActivityRecords packs the results into a fixed-index array for
' QuickAddEMails. Attachments build up in txtAList as file paths, each ending in a semicolon.
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Friend Class EmailOutForm
	Inherits System.Windows.Forms.Form
	
	'*************************************************************************************
	'* Procedure: frmEmailOut (Email Out)
	'*
	'* Description: This form of the program implements an email feature.
	'*************************************************************************************
	
	Public ActivityPerRecip As String
	''' <summary>
	''' When True, Load disables the buttons and calls the auto-send tick handler directly, so the
	''' message is sent and the form closed with no user input.
	''' </summary>
	Public AutoSendNoUserInput As Boolean
	''' <summary>
	''' Read as a comma-separated ID list. A comma forces one activity per recipient, and Val() on
	''' it gives only the first ID for the document pickers.
	''' </summary>
	Public ContactIDs As String
	Public AssociateID As Integer
	Public ActivityID As Integer
	''' <summary>
	''' This field and ActivityPerRecip, EditActivity and SaveMessage override the configured
	''' check-box defaults only when exactly one character long. "Y" (any case) checks the box and
	''' any other single character clears it.
	''' </summary>
	Public CreateActivity As String
	Public DefaultAttachments As String
	Public DefaultBody As String
	Public DefaultProjectCode As String 'if selectdocuments, select from this project
    Public DefaultSubject As String
	Public DefaultTo As String
	Public DefaultCC As String
    Public DefaultBCC As String
	Public EditActivity As String
	''' <summary>
	''' Only the first letter counts: "P" forces plain text, "H" forces HTML, and anything else
	''' keeps the configured EmailHTMLOrPlain choice.
	''' </summary>
	Public OverridePlainOrHTML As String
	Public SaveMessage As String
	''' <summary>
	''' Read as nonzero to trigger document selection in Load. AttachDocuments treats -1 as contact
	''' documents and 2 as activity documents, and a project code takes priority unless the value is
	''' 2.
	''' </summary>
	Public SelectDocuments As Integer 'Flag = True when we select Cntct documents
    Public ItsAMerge As Boolean
	''' <summary>
	''' Chooses which body is sent: the HTML editor's text when True, txtNoteText when False.
	''' DoTheEMailing may switch it to False for merges.
	''' </summary>
	Private m_blnUseHTML As Boolean
	Private m_strEndMsg As String
	''' <summary>
	''' Path handed to SendMail to save the message. Load builds it from the template path, and
	''' DoTheEMailing clears it when saving as a document is unchecked.
	''' </summary>
	Private m_strMsgFile As String
	Private m_strXMLFile As String
    ''' <summary>
    ''' When set, QuickAddEMails gets this form as its owner instead of the e-mail form itself.
    ''' </summary>
    Public sourceForm As Form = Nothing

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        ' Runs after InitializeComponent because it configures the HTML editor control that
        ' InitializeComponent creates.
        LocalInitializeEditor()
    End Sub
	
	''' <summary>
	''' Parses a list of numeric document IDs, each followed by one separator character, and appends
	''' each file found to txtAList. A missing file is reported and skipped.
	''' </summary>
	Private Sub AttachEachDocIDInList(ByVal l_strDocIds As String)
		
		Dim l_intDocID As Integer
        Dim l_strDoc As String = ""
        Dim l_blnFound As Boolean

        Do While Len(l_strDocIds) <> 0
			l_intDocID = Val(l_strDocIds)
			' Drops the digits just read plus one separator. For "12,345", Val gives 12,
			' Trim(Str(12)) is "12", so Mid starts at 4 and leaves "345". The next pass reads 345
			' and leaves "", which ends the loop.
			l_strDocIds = Mid(l_strDocIds, Len(Trim(Str(l_intDocID))) + 2)
			l_strDoc = SWResults.DocumentFileFromID(l_intDocID, l_blnFound)
			If l_blnFound Then
				Me.txtAList.Text = Me.txtAList.Text & l_strDoc & ";"
            Else
                MsgBox("File was moved or deleted: " & l_strDoc)
            End If
        Loop 

    End Sub
	
	'Pick the files
	Public Function AttachDocuments() As Boolean

		Dim l_strMsg As String
        ' Returns True only when at least one document was picked and attached. Load closes the
        ' form on False, so no e-mail is created without the requested documents.
        AttachDocuments = False
        Using l_frmCntctCtgryAdd As New ContactCategoriesAddForm
            ' A project code wins for any SelectDocuments value except 2. With no project code, -1
            ' picks contact documents and 2 picks activity documents.
            If DefaultProjectCode <> "" And SelectDocuments <> 2 Then
                l_frmCntctCtgryAdd.AddWhat = "ProjectDoc"
                l_frmCntctCtgryAdd.m_strRecIDIn = DefaultProjectCode
            ElseIf SelectDocuments = -1 Then
                l_frmCntctCtgryAdd.AddWhat = "ContactDoc"
                l_frmCntctCtgryAdd.RecIDIn = Val(ContactIDs)
            ElseIf SelectDocuments = 2 Then
                l_frmCntctCtgryAdd.AddWhat = "ActivityDoc"
                l_frmCntctCtgryAdd.RecIDIn = Val(ContactIDs)
            End If
            l_strMsg = ""
            ' Any exception from the picker dialog is swallowed, which leaves l_strMsg empty and
            ' falls through to the cancel message.
            Try
                l_frmCntctCtgryAdd.ShowDialog(Me)
                l_strMsg = l_frmCntctCtgryAdd.SOIdQty
            Catch Exception As System.Exception
                'no action
            End Try
            If l_strMsg > "" Then
                AttachEachDocIDInList(l_strMsg)
                AttachDocuments = True
            Else
                MsgBox("No documents selected -- cancelling the e-mail")
            End If
        End Using
    End Function
	
	Private Sub AttachWin_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles AttachWin.Resize
		' Stretches the attachment list to end 200 twips short of the Attach button. Positions are
		' converted to twips for the arithmetic and back to pixels.
		txtAList.Width = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(Attach.Left) - VB6.PixelsToTwipsX(txtAList.Left) - 200)
    End Sub
	
	Private Sub Attach_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Attach.Click
		' With errors resumed, Err.Number is checked below so that a failure in the dialog does
		' not add a path.
		On Error Resume Next
		MainForm.dlgMainOpen.Title = "Attach"
		MainForm.dlgMainOpen.Filter = "All Files(*.*)|*.*|Text Files(*.txt)|*.txt"
		If MainForm.dlgMainOpen.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then Exit Sub
		If Err.Number = 0 Then
			txtAList.Text = txtAList.Text & MainForm.dlgMainOpen.FileName & ";"
            ' The attachment strip is shown, and the message area resized, only on the first
            ' attachment.
            If Not AttachWin.Visible Then
                AttachWin.Visible = True
                SizeMessageWindow(Me)
            End If
        End If
    End Sub
	
	''' <summary>
	''' Returns -1 (True) to proceed or 0 to stop. A leading ";", a trailing ";" or "; ;" in any
	''' list means a blank address, and the user is asked whether to continue.
	''' </summary>
	Private Function CheckEMailAddresses() As Integer
        Dim l_strGeneral As String
        Dim l_blnTest As Boolean
        CheckEMailAddresses = -1
        l_blnTest = Strings.Left(Trim(txtTo.Text), 1) = ";" Or _
                    InStr(txtTo.Text, "; ;") > 0 Or _
                    Strings.Right(RTrim(txtTo.Text), 1) = ";"
        l_blnTest = l_blnTest Or _
                    Strings.Left(Trim(txtCC.Text), 1) = ";" Or _
                    InStr(txtCC.Text, "; ;") > 0 Or _
                    Strings.Right(RTrim(txtCC.Text), 1) = ";"
        l_blnTest = l_blnTest Or _
                    Strings.Left(Trim(txtBCC.Text), 1) = ";" Or _
                    InStr(txtBCC.Text, "; ;") > 0 Or _
                    Strings.Right(RTrim(txtBCC.Text), 1) = ";"
        If l_blnTest Then
            l_strGeneral = "At least some of the contacts you selected did not have e-mail addresses.  Do you want to proceed anyway?"
            ' CInt(True) is -1 and CInt(False) is 0, so Yes keeps the True result and No gives 0,
            ' which DoTheEMailing treats as stop.
            CheckEMailAddresses = CInt(MsgBox(l_strGeneral, MsgBoxStyle.YesNo, "Email Address Check") = MsgBoxResult.Yes)
        End If
        ' On proceed, every list is tidied, even when no blank entry was found.
        If CheckEMailAddresses Then
            txtTo.Text = NoInvalidAddresses(txtTo.Text)
            txtCC.Text = NoInvalidAddresses(txtCC.Text)
            txtBCC.Text = NoInvalidAddresses(txtBCC.Text)
        End If
    End Function
	
	Private Sub chkCreateActivity_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkCreateActivity.CheckStateChanged
        cboActivityType.Enabled = chkCreateActivity.CheckState = System.Windows.Forms.CheckState.Checked
        chkActivityPerRecipient.Enabled = chkCreateActivity.CheckState = System.Windows.Forms.CheckState.Checked
        chkEditActivity.Enabled = chkCreateActivity.CheckState = System.Windows.Forms.CheckState.Checked
        chkSaveAsDocument.Enabled = True
    End Sub
	
	Private Sub chkNames_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        Dim l_strToIn As String = txtTo.Text
        Dim l_strCCIn As String = txtCC.Text
        ' The -1 passed as the flag is the VB True value.
        Dim l_intFlag As Short = -1
        CopyNamestoMsgBuffer(l_strToIn, l_strCCIn, l_intFlag)
        UpdateRecips(Me)
    End Sub
	
	Private Sub cmdAttachContactDocs_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAttachContactDocs.Click
        AttachContactDocuments()
    End Sub
	
	Private Sub cmdCancel_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
		Me.Close()
	End Sub
	
	Private Sub cmdCompose_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCompose.Click
		
		Dim l_blnDummy As Boolean
		
		l_blnDummy = False
        ' Passes False as the send-now flag, unlike SendMessageCreateActivities, which passes
        ' True.
        If DoTheEMailing(l_blnDummy) Then
            If chkCreateActivity.Checked Or chkSaveAsDocument.Checked Then
                CreateActivityRecords()
            End If
        End If
        Me.Close()
	End Sub
	
	Private Sub cmdSend_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSend.Click
        HourGlassCursor(Me)
		MyDoEvents()
		SendMessageCreateActivities()
        NormalCursor(Me)
        MyDoEvents()
		Me.Close()
    End Sub
	
	''' <summary>
	''' Builds one column of a 21-by-2 string array whose rows are the constant indices below. Rows
	''' 0, 9 and 18 to 20 stay unset. The array goes, with the template path, to LoadFileIntoRequest
	''' before QuickAddEMails runs with Program.QuickAdd set True for the call.
	''' </summary>
	Private Sub CreateActivityRecords()

		Dim l_strMasterArray(,) As String
		Const cEditActivity As Short = 1
		Const cAddNotesFromMail As Short = 2
		Const cActivityPerRecip As Short = 3
		Const cEmailDate As Short = 10
		Const cSubject As Short = 4
		Const cTo As Short = 5
		Const cNotes As Short = 6
		Const cAttachment As Short = 7
		Const cActivityType As Short = 8
        Const cOtherRecipients As Short = 11
        Const cBCC As Short = 12
        Const cUserID As Short = 13
		Const cContactIDs As Short = 14
		Const cProjectID As Short = 15
		Const cDocumentLinkingConcatCntctIds As Short = 16
		Const cAssociateID As Short = 17
        Const cMessageSendType As String = "N"
        Dim l_strEditActivity As String
		
        ReDim l_strMasterArray(20, 1)
		
		l_strEditActivity = IIf(chkEditActivity.CheckState = System.Windows.Forms.CheckState.Checked, "Y", "N")
		l_strMasterArray(cEditActivity, 1) = l_strEditActivity
		l_strMasterArray(cAddNotesFromMail, 1) = "N"
		l_strMasterArray(cActivityPerRecip, 1) = IIf(chkActivityPerRecipient.CheckState = System.Windows.Forms.CheckState.Checked, "Y", "N")
		l_strMasterArray(cEmailDate, 1) = WinAPIUtilities.DPS_Date(Now, "GENERAL")
		l_strMasterArray(cSubject, 1) = txtSubject.Text
        l_strMasterArray(cTo, 1) = txtTo.Text
		l_strMasterArray(cNotes, 1) = txtNoteText.Text
		Dim l_blnSaveMessageFile = chkSaveAsDocument.Checked
		l_strMasterArray(cAttachment, 1) = ""
        ' The saved message file is attached to the record only when saving as a document is
        ' checked. Otherwise the row stays "".
        If l_blnSaveMessageFile Then l_strMasterArray(cAttachment, 1) = m_strMsgFile
        l_strMasterArray(cActivityType, 1) = cboActivityType.Text
        ' This marker value in the activity-type row stands in for "no activity" when only the
        ' document is to be saved.
        If Not chkCreateActivity.Checked Then l_strMasterArray(cActivityType, 1) = "*^DoNotCreateActivityRecord^*"
        l_strMasterArray(cOtherRecipients, 1) = txtCC.Text
        l_strMasterArray(cBCC, 1) = txtBCC.Text
        l_strMasterArray(cUserID, 1) = Program.Security.ProperUserID
		l_strMasterArray(cProjectID, 1) = DefaultProjectCode
		l_strMasterArray(cContactIDs, 1) = ContactIDs
		' The document-linking row is set only when contact IDs exist. Otherwise it stays Nothing.
		If Len(ContactIDs) > 0 Then l_strMasterArray(cDocumentLinkingConcatCntctIds, 1) = "Y"
		l_strMasterArray(cAssociateID, 1) = CStr(AssociateID)
		LoadFileIntoRequest(m_strXMLFile, l_strMasterArray)
		g_strXmlResponse = g_strXmlRequest
		Program.QuickAdd = True
        QuickAddEMails(IIf(sourceForm IsNot Nothing, sourceForm, Me), l_strEditActivity, cMessageSendType, ActivityID)
        Program.QuickAdd = False
    End Sub
	
	''' <summary>
	''' Returns False without sending when the address check is declined, because the function's
	''' default value is never replaced. v_blnSendNow is passed through to SendMail unchanged.
	''' </summary>
	Private Function DoTheEMailing(ByRef v_blnSendNow As Boolean) As Boolean

        Dim l_blnReadRecipReq As Boolean
        txtStatus.Visible = True
        txtStatus.Text = "Checking EMail Addresses..."
        MyDoEvents()
        ' Clearing the file path here means SendMail gets no save path unless saving as a document
        ' is checked.
        If Not chkSaveAsDocument.Checked Then m_strMsgFile = ""
		If CheckEMailAddresses() Then
            txtStatus.Text = "Start mailing..."
            MyDoEvents()

            l_blnReadRecipReq = ChkReadRecip.CheckState = System.Windows.Forms.CheckState.Checked
            ' A merge in HTML mode is sent as plain text when the configuration asks for it. The
            ' editor is switched to text mode and its text copied into txtNoteText, so the plain
            ' branch below sends that text.
            If (ItsAMerge And m_blnUseHTML And Program.Sys.Configuration.EmailMergeAsPlainYN = "Y") Then
                m_blnUseHTML = False
                pinEditWinFormControl1.TextMode = Solberix.Components.Desktop.pinEdit.pinEditWinFormControl.enTextMode.Text
                txtNoteText.Text = pinEditWinFormControl1.Text
            End If

            If m_blnUseHTML Then

                DoTheEMailing = MAPIHelper.SendMail(txtTo.Text, txtSubject.Text, pinEditWinFormControl1.Text, txtAList.Text, l_blnReadRecipReq, v_blnSendNow, m_strMsgFile, txtCC.Text, txtBCC.Text, "HTML", txtStatus, chklDeliveryRecip.Checked)
            Else
                DoTheEMailing = MAPIHelper.SendMail(txtTo.Text, txtSubject.Text, txtNoteText.Text, txtAList.Text, l_blnReadRecipReq, v_blnSendNow, m_strMsgFile, txtCC.Text, txtBCC.Text, "PLAIN", txtStatus, chklDeliveryRecip.Checked)
            End If
        End If

    End Function
	
	Private Sub EmailOutForm_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Activated
		txtSubject.Focus()
    End Sub

    Public Sub EmailOutForm_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        Dim l_strSQL As String

        txtAList.Text = ""
        ' Document selection runs first. If nothing is picked, the form closes before any defaults
        ' are loaded.
        If SelectDocuments Then
            If Not AttachDocuments() Then
                Me.Close()
                Exit Sub
            End If
        End If
        m_strXMLFile = Program.Sys.Configuration.DataDirectory & "XML\" & "EMailOut.txt"
        ' For example, ".\XML\EMailOut.txt" with user ID "abc" gives ".\XML\EMailOut_abc.Msg".
        m_strMsgFile = MakeMsgFileName(m_strXMLFile, 1)
        m_strEndMsg = ""
        ChkReadRecip.CheckState = IIf(Program.Sys.Configuration.MailReturnRecp = "Y", System.Windows.Forms.CheckState.Checked, System.Windows.Forms.CheckState.Unchecked)
        l_strSQL = "Select  Code "

        l_strSQL = l_strSQL & "from Lookup_ActivityTypes Order By Code"
        LoadComboFromSQL(cboActivityType, l_strSQL, Program.Sys.Configuration.DefaultEMailOut, -99, False)

        txtTo.Text = DefaultTo
        txtCC.Text = DefaultCC
        txtBCC.Text = DefaultBCC
        txtSubject.Text = DefaultSubject
        txtNoteText.Text = DefaultBody
        ' A comma in ContactIDs means several contacts. One activity per recipient is then checked
        ' and locked, and the configuration default below keeps it checked.
        If InStr(ContactIDs, ",") > 0 Then
            chkActivityPerRecipient.CheckState = System.Windows.Forms.CheckState.Checked
            chkActivityPerRecipient.Enabled = False
        End If

        chkEditActivity.CheckState = IIf(UCase(Program.Sys.Configuration.EmailDfltEditActivityYN) = "Y", System.Windows.Forms.CheckState.Checked, System.Windows.Forms.CheckState.Unchecked)
        chkSaveAsDocument.CheckState = IIf(UCase(Program.Sys.Configuration.EmailDfltSaveAsDocumentYN) = "Y", System.Windows.Forms.CheckState.Checked, System.Windows.Forms.CheckState.Unchecked)

        chkCreateActivity.Checked = Program.Sys.Configuration.EmailDfltAddActivityYN = "Y"
        chkActivityPerRecipient.Checked = Program.Sys.Configuration.EmailDfltActivityPerContactYN = "Y" Or InStr(ContactIDs, ",") > 0
        ChkReadRecip.Checked = Program.Sys.Configuration.EmailDfltReadRecipYN = "Y"
        chklDeliveryRecip.Checked = Program.Sys.Configuration.EmailDfltDeliveryRecipYN = "Y"

        ' Caller overrides are applied after the configuration defaults so that they win.
        If Len(CreateActivity) = 1 Then chkCreateActivity.CheckState = IIf(UCase(CreateActivity) = "Y", System.Windows.Forms.CheckState.Checked, System.Windows.Forms.CheckState.Unchecked)
        If Len(ActivityPerRecip) = 1 Then chkActivityPerRecipient.CheckState = IIf(UCase(ActivityPerRecip) = "Y", System.Windows.Forms.CheckState.Checked, System.Windows.Forms.CheckState.Unchecked)
        If Len(EditActivity) = 1 Then chkEditActivity.CheckState = IIf(UCase(EditActivity) = "Y", System.Windows.Forms.CheckState.Checked, System.Windows.Forms.CheckState.Unchecked)
        If Len(SaveMessage) = 1 Then chkSaveAsDocument.CheckState = IIf(UCase(SaveMessage) = "Y", System.Windows.Forms.CheckState.Checked, System.Windows.Forms.CheckState.Unchecked)

        m_blnUseHTML = UCase(Program.Sys.Configuration.EmailHTMLOrPlain) = "HTML"
        If Strings.Left(OverridePlainOrHTML, 1) = "P" Then
            m_blnUseHTML = False
        ElseIf Strings.Left(OverridePlainOrHTML, 1) = "H" Then
            m_blnUseHTML = True
        End If

        pinEditWinFormControl1.Visible = m_blnUseHTML
        txtNoteText.Visible = Not m_blnUseHTML

        'HTML handles defaults
        If m_blnUseHTML Then
            pinEditWinFormControl1.Show()
            PositionPinHTMLEditor(pinEditWinFormControl1)
        Else 'plain text
            ' In plain mode the plain signature file is always appended, after two line breaks
            ' when there is a default body. This replaces the DefaultBody text set above.
            If Len(Trim(DefaultBody)) > 0 Then
                txtNoteText.Text = DefaultBody & vbNewLine & vbNewLine & MAPIHelper.GetTextFromFile(Program.Sys.Configuration.EmailSigFilePlain, False)
            Else 'default body is blank and we add the signature line.
                txtNoteText.Text = MAPIHelper.GetTextFromFile(Program.Sys.Configuration.EmailSigFilePlain, False)
            End If
        End If

        'Concatenated attachments for Exchange.
        txtAList.Text = (txtAList.Text & DefaultAttachments) & IIf(Len(Trim(DefaultAttachments)) > 0, ";", "")


        ' The associate search buttons are placed one pixel to the right of the contact search
        ' buttons. The CC button's width is used for every row.
        cmdToAssociateSearch.Left = cmdToContactSearch.Left + cmdCCContactSearch.Width + 1
        cmdCCAssociateSearch.Left = cmdCCContactSearch.Left + cmdCCContactSearch.Width + 1
        cmdBCCAssociateSearch.Left = cmdCCContactSearch.Left + cmdCCContactSearch.Width + 1
        If AutoSendNoUserInput Then
            cmdCancel.Enabled = False
            cmdCompose.Enabled = False
            cmdSend.Enabled = False
            ' Runs the send inside Load. The tick handler disables the timer, sends, and closes
            ' the form.
            tmrAutoSend_Tick(Nothing, Nothing)
        End If
    End Sub
	
	Private Sub EmailOutForm_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Resize
		
		'This MUST use the client rectangle otherwise the autosize when embedding the control inside the form will not work
		If Not (WindowState = System.Windows.Forms.FormWindowState.Minimized) Then
			' Handles Me.Resize alongside frmEmailOut_Resize, which sets the same width again with
			' a margin.
			txtNoteText.Width = ClientRectangle.Width
		End If
		
	End Sub
	
    Private Sub frmEmailOut_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Resize
        ' blnInside is set and never cleared, so the minimum size and layout run only on the first
        ' non-minimized resize of each form instance. This also keeps the Width and Height changes
        ' below from re-entering the block.
        Static blnInside As Boolean

        If Not (WindowState = System.Windows.Forms.FormWindowState.Minimized) And Not blnInside Then
            blnInside = True

            ' Enforces a minimum of 9700 by 8000 twips.
            Me.Width = VB6.TwipsToPixelsX(Max(VB6.PixelsToTwipsX(Me.Width), 9700))
            Me.Height = VB6.TwipsToPixelsY(Max(VB6.PixelsToTwipsY(Me.Height), 8000))

            txtNoteText.Left = VB6.TwipsToPixelsX(50)
            txtNoteText.Width = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(Me.ClientRectangle.Width) - 100)

            'Move the pinEdit control with the text box.
            pinEditWinFormControl1.Left = txtNoteText.Left
            pinEditWinFormControl1.Top = txtNoteText.Top
            pinEditWinFormControl1.Width = txtNoteText.Width
        End If
    End Sub
	
	Private Function MakeMsgFileName(ByVal v_strXMLFile As String, ByVal v_intNum As Short) As String
		Dim l_strMsgFile As String
		' Drops the last four characters, the template's extension, then adds "_", the user ID and
		' ".Msg". The number argument plays no part in the name.
		l_strMsgFile = Strings.Left(v_strXMLFile, Len(v_strXMLFile) - 4)
		l_strMsgFile = l_strMsgFile & "_" & Program.Security.ProperUserID
		l_strMsgFile = l_strMsgFile & ".Msg"
		MakeMsgFileName = l_strMsgFile
		
	End Function
	
	''' <summary>
	''' Removes every space and collapses repeated semicolons. It then strips leading and trailing
	''' ones, so " ;a@x;; b@y; " becomes "a@x;b@y". The ByRef argument is changed too.
	''' </summary>
	Private Function NoInvalidAddresses(ByRef v_strAddr As String) As String
		'Removes spaces from the address
        'Also cleans up extra semicolons

        v_strAddr = Replace(v_strAddr, " ", "")
        ' Looping is needed because one Replace turns ";;;;" into ";;", not ";".
        Do While InStr(v_strAddr, ";;") <> 0
            v_strAddr = Replace(v_strAddr, ";;", ";")
        Loop

        Do While Strings.Left(v_strAddr, 1) = ";"
            v_strAddr = Mid(v_strAddr, 2)
        Loop

        Do While Strings.Right(v_strAddr, 1) = ";"
            v_strAddr = Strings.Left(v_strAddr, Len(v_strAddr) - 1)
        Loop
        NoInvalidAddresses = v_strAddr
    End Function
	
	Private Sub Picture1_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Picture1.Resize
	End Sub
	
	Private Sub Picture2_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Picture2.Resize
	End Sub
	
	Private Sub SendMessageCreateActivities()
        Dim l_blnReadRecipReq As Boolean
        l_blnReadRecipReq = True
        ' Passes True as the send-now flag. Records are created only after a successful send and
        ' when an activity or saved document was requested.
        If DoTheEMailing(l_blnReadRecipReq) AndAlso (chkCreateActivity.Checked Or chkSaveAsDocument.Checked) Then
            CreateActivityRecords()
            m_strEndMsg = IIf(chkCreateActivity.Checked, "  The Activity record(s) were also created.", "  The Message was also saved.")
        End If
        ' The end message is cleared on every path, so the text set above does not last after this
        ' call.
        m_strEndMsg = ""
    End Sub
	
	Private Sub tmrAutoSend_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles tmrAutoSend.Tick
		' The timer is stopped first so that a later tick cannot send the message twice.
		tmrAutoSend.Enabled = False
		SendMessageCreateActivities()
		Me.Close()
	End Sub
	
	Private Sub tmrPinInit_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles tmrPinInit.Tick
		tmrPinInit.Enabled = False
		PositionPinHTMLEditor(pinEditWinFormControl1)
	End Sub
	
	''' <summary>
	''' Resizes the HTML editor over txtNoteText and loads the default body. When the body is blank,
	''' the HTML signature file is loaded whatever EmailUseSigFileYN says.
	''' </summary>
	Public Sub PositionPinHTMLEditor(ByRef htmPinEditor As Solberix.Components.Desktop.pinEdit.pinEditWinFormControl)

        Dim strTemp As String
		'Must set this to "" to avoid invoking picture exists check in init flags etc
        htmPinEditor.Text = ""
        htmPinEditor.Top = txtNoteText.Top
        htmPinEditor.Left = txtNoteText.Left
        htmPinEditor.Width = txtNoteText.Width
        htmPinEditor.Height = txtNoteText.Height

        If Len(Trim(DefaultBody)) > 0 Then
            strTemp = DefaultBody
            ' The signature is added only when it is enabled and an HTML signature path is
            ' configured. A "<p>" goes before it to start a new paragraph.
            If UCase(Program.Sys.Configuration.EmailUseSigFileYN) = "Y" And Program.Sys.Configuration.EmailSigFileHTML <> "" Then
                strTemp = strTemp & "<p>" & MAPIHelper.GetTextFromFile(Program.Sys.Configuration.EmailSigFileHTML, False)
            End If
            htmPinEditor.Text = strTemp
        Else 'default body is blank and we add the signature line.
            strTemp = "<p>" & MAPIHelper.GetTextFromFile(Program.Sys.Configuration.EmailSigFileHTML, False)
            htmPinEditor.Text = strTemp
        End If
        htmPinEditor.Show()
        MyDoEvents()
    End Sub
	
    Private Function LocalInitializeEditor() As Boolean
        Dim l_strToolBar As String
        Dim l_strDictionary As String

        l_strToolBar = Program.Sys.Dir_EXE & "editor\toolbar-wp.xml"
        l_strDictionary = Program.Sys.Dir_EXE & "editor\add-on\spell\us-english.dict"
        ' The toolbar and dictionary paths built above are not passed on. The editor is
        ' initialized with empty strings, 0 and False.
        LocalInitializeEditor = InitializePinHTMLEditor(pinEditWinFormControl1, "", "", 0, False)
    End Function
	
	Private Sub cmdCCContactSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCCContactSearch.Click
		FindContactEMailIntoTextbox(txtCC)
    End Sub
	
	Private Sub cmdBCCContactSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBCCContactSearch.Click
		FindContactEMailIntoTextbox(txtBCC)
    End Sub
	
	Private Sub cmdCCAssociateSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCCAssociateSearch.Click
		FindAssociateEMailIntoTextbox(txtCC)
    End Sub
	
	Private Sub cmdBCCAssociateSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBCCAssociateSearch.Click
		FindAssociateEMailIntoTextbox(txtBCC)
    End Sub
	
	Private Sub cmdToContactSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdToContactSearch.Click
		FindContactEMailIntoTextbox(txtTo)
    End Sub
	
	Private Sub cmdToAssociateSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdToAssociateSearch.Click
		FindAssociateEMailIntoTextbox(txtTo)
    End Sub

    ''' <summary>
    ''' Adds the e-mail address of the chosen contact to the given box. A cancelled or non-positive
    ''' selection leaves the box unchanged.
    ''' </summary>
    Public Sub FindContactEMailIntoTextbox(ByRef r_txtA As TextBox)
        Dim l_strEMailAddr As String
        Dim l_lngSelectedID As Integer
        l_lngSelectedID = SWResults.SelectFromContacts()
        If l_lngSelectedID > 0 Then
            l_strEMailAddr = SWResults.GetContactEmail(l_lngSelectedID, False)
            EMailIntoTextbox(l_strEMailAddr, r_txtA)
        End If
    End Sub

    Public Sub FindAssociateEMailIntoTextbox(ByRef r_txtA As TextBox)
        Dim l_strEMailAddr As String
        Dim l_lngSelectedID As Integer

        Dim SW As New TorviLin.clsSW

        l_lngSelectedID = SelectAnAssociate()
        If l_lngSelectedID > 0 Then
            l_strEMailAddr = SWResults.GetAssociateEmail(l_lngSelectedID, False, "", Nothing)
            EMailIntoTextbox(l_strEMailAddr, r_txtA)
        End If
    End Sub

    ''' <summary>
    ''' Trims both values and adds a ";" separator only when the box has text that does not already
    ''' end in one. So "a@x" plus "b@y" gives "a@x;b@y", and a blank address changes nothing except
    ''' the trimming.
    ''' </summary>
    Public Sub EMailIntoTextbox(ByVal v_strEMail As String, ByVal r_txtA As TextBox)
        v_strEMail = Trim(v_strEMail)
        r_txtA.Text = Trim(r_txtA.Text)

        If v_strEMail <> "" Then
            If Len(r_txtA.Text) > 0 Then
                If Strings.Right(r_txtA.Text, 1) <> ";" Then
                    r_txtA.Text = (r_txtA.Text & ";")
                End If
            End If
            r_txtA.Text = (r_txtA.Text & v_strEMail)
        End If
    End Sub

    ''' <summary>
    ''' Opens the record-selection form on the associates table and returns whatever SelectedRecord
    ''' holds when the dialog closes. It is preset to -1, so a close with no pick returns -1, which
    ''' callers skip with their "&gt; 0" test.
    ''' </summary>
    Public Function SelectAnAssociate() As Integer
        ' Loads the selection form directly instead of using the DLL selection function.

        Using SWForm As New SWMainForm
            With SWForm
                .CommonDB = Program.CommonDB
                .RefCommonDB = Program.RefCommonDB
                .ViewOnly = False
                .SelectedRecord = -1
                .TableNumber = 40 ' Tables.Info.esAssociates
                .WhereClause = ""
                .Init()
                .ShowDialog()
                SelectAnAssociate = CInt(.SelectedRecord)
            End With
        End Using
    End Function

	''' <summary>
	''' Lets the user pick any contact, then that contact's documents, and attaches them. Unlike
	''' AttachDocuments, an empty or failed pick adds nothing and shows no message.
	''' </summary>
	Private Sub AttachContactDocuments()
		Dim l_lngContactID As Integer
		Dim l_strSOIDQty As String
		
		l_lngContactID = SWResults.SelectFromContacts()
        Using l_frmCntctCtgryAdd As New ContactCategoriesAddForm
		    If l_lngContactID > 0 Then
                l_frmCntctCtgryAdd.RecIDIn = (l_lngContactID)
                l_frmCntctCtgryAdd.AddWhat = "ContactDoc"
                l_strSOIDQty = ""
                Try
                    l_frmCntctCtgryAdd.ShowDialog(Me)
                    l_strSOIDQty = l_frmCntctCtgryAdd.SOIdQty
                Catch Exception As System.Exception
                    'no action
                End Try
                ' An empty list skips the parse loop, so nothing is appended.
                AttachEachDocIDInList(l_strSOIDQty)
            End If
        End Using
    End Sub
	
    Private Sub cboContAssocCC_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
        Dim i As ComboBox
        i = sender
		If i.SelectedIndex = 0 Then
			cmdCCContactSearch_Click(cmdCCContactSearch, Nothing)
        End If
        If i.SelectedIndex = 0 Then
            cmdCCAssociateSearch_Click(cmdCCAssociateSearch, Nothing)
        End If
    End Sub
End Class
