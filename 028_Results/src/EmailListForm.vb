' Lists e-mail messages in a flex grid so the user can read one or record it as an activity
' against a contact or associate. Filling the grid first shows EmailSelectForm for dates, folders
' and addresses. It then reads messages either through Outlook with Redemption wrappers or through
' the MAPIHelper session, filters them against the selected addresses, and appends one
' tab-separated row per message. GetIDsFromEmailAddr looks up contact and associate IDs in the
' database for senders that no selected address matched. The column constants tie row building,
' sorting, viewing and activity creation together, and Load lays out the columns before the first
' activation fills the grid.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility

Friend Class EmailListForm
    Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Set by the caller before the form is shown and passed on to EmailSelectForm; a nonzero
	''' contact ID also hides the ContactID column in Load.
	''' </summary>
	Public m_lngAssociateID As Integer
	Public m_lngContactID As Integer
	Public m_strEmail As String

    ''' <summary>
    ''' Set at the end of Load and cleared on the first Activated event, so the grid is filled
    ''' automatically only once, after the form is on screen.
    ''' </summary>
    Dim m_blnLoad As Boolean

    ''' <summary>
    ''' Grid column whose header currently shows the sort arrow; it starts at 0, so the first header
    ''' click clears the picture of the hidden column 0.
    ''' </summary>
    Dim m_intCurSortCol As Short
    ''' <summary>
    ''' Holds either m_con_intSortAsc or m_con_intSortDesc once a header has been clicked; it is 0
    ''' before that, which the toggle treats as not ascending.
    ''' </summary>
    Dim m_intCurSortStyle As Short
    ''' <summary>
    ''' Passed directly to the grid's Sort property, so these values must be ones the grid accepts.
    ''' </summary>
    Const m_con_intSortDesc As Short = 6
    Const m_con_intSortAsc As Short = 5

    ''' <summary>
    ''' Column positions of each grid row; they must match the field order of the tab-separated
    ''' string passed to AddItem in both mail readers. Columns 0 and 1 are hidden sort keys for the
    ''' Received and importance-picture columns.
    ''' </summary>
    Const m_con_lngReceivedSort As Short = 0
    Const m_con_lngImportance As Short = 1
    Const m_con_lngImportanceImg As Short = 2
    Const m_con_lngAttachments As Short = 3
    Const m_con_lngContactID As Short = 4
    Const m_con_lngFrom As Short = 5
    Const m_con_lngReceived As Short = 6
    Const m_con_lngSubject As Short = 7
    Const m_con_lngTo As Short = 8
    Const m_con_lngFolder As Short = 9
    Const m_con_lngEmailID As Short = 10
    Const m_con_lngAssociateID As Short = 11

	
	
	''' <summary>
	''' Returns True only when the user confirmed the selection dialog; on cancel it returns the
	''' default False, which makes the Activated handler close the form. The grid is emptied down to
	''' its header row before any messages are read.
	''' </summary>
	Function frmEmailList_FillMailGrid() As Boolean
        Dim objEmailSelect As EmailSelectForm
        Dim arrMail As Object
		Dim blnAllDates As Boolean
		Dim dtmStart As Date
        Dim dtmEnd As Date
        Dim arrFolders As Object
        Dim objOutLook As Object

        Dim i As Short
        Dim ns As Object
		Dim ImpFolder As Object
        Dim objHG As HourGlass
        Dim lngFolderCount As Int32

        'get user parameters
        objEmailSelect = New EmailSelectForm
        objEmailSelect.m_lngContactID = Me.m_lngContactID
        objEmailSelect.m_lngAssociateID = Me.m_lngAssociateID
        ' Modal, so the criteria below are read only after the user closes the dialog; the dialog
        ' object is still read after ShowDialog and is closed explicitly afterwards.
        objEmailSelect.ShowDialog(Me)
        System.Windows.Forms.Application.DoEvents()

        'process selection
        If Not objEmailSelect.m_blnProcess Then
            objEmailSelect.Close()
            objEmailSelect = Nothing
        Else

            frmEmailList_FillMailGrid = True

            ' The form stays disabled while mail is read and is enabled again only after the
            ' priority pictures are set.
            Me.Enabled = False

            'get search criteria
            objHG = New HourGlass
            blnAllDates = (objEmailSelect.chkAllDates.CheckState = System.Windows.Forms.CheckState.Checked)
            dtmStart = objEmailSelect.m_dtmStart
            dtmEnd = objEmailSelect.m_dtmEnd
            arrMail = objEmailSelect.m_arrMail
            arrFolders = objEmailSelect.m_arrFolders

            'already have array with selected addresses
            objEmailSelect.Close()
            objEmailSelect = Nothing

            'clear the grid
            grdEmail.Redraw = False
            grdEmail.Rows = grdEmail.FixedRows

            If Program.Sys.Configuration.UseOutLook = "Y" Then
                ' With no folders selected the Outlook branch reads nothing and goes straight to
                ' the picture pass, leaving the grid empty.
                If IsNothing(arrFolders) Then
                    GoTo Set_Priority
                End If

                'init outlook objects
                objOutLook = CreateObject("Outlook.Application")
                ns = objOutLook.GetNamespace("MAPI")
                ns.Logon()

                'set folder
                lngFolderCount = UBound(arrFolders)
                ' Stops at the first folder after which the stop check fires or GetMailFromFolder
                ' reports that it was interrupted, so rows from earlier folders stay in the grid.
                For i = 0 To lngFolderCount
                    ImpFolder = ns.GetFolderFromID(arrFolders(i))
                    If WinAPIUtilities.StopProcessing() Then Exit For
                    If WinAPIUtilities.StopProcessing() Then Exit For
                    If Not GetMailFromFolder(ImpFolder, arrMail, dtmStart, dtmEnd, blnAllDates) Then
                        Exit For
                    End If
                Next i

                'cleanup
                ImpFolder = Nothing
                ns.Logoff()
                ns = Nothing
                objOutLook = Nothing
            Else
                ' Errors from the MAPI control are not raised here; they are inspected through
                ' Err.Number after signing on and again after reading.
                On Error Resume Next
                ' A SessionID of 0 means no session exists yet; an existing session is reused
                ' without signing on again.
                If MAPIHelper.MapiSess.SessionID = 0 Then
                    MAPIHelper.MapiSess.UserName = Program.Sys.Configuration.MailUserName
                    MAPIHelper.MapiSess.Password = Program.Sys.Configuration.MailPassWord
                    MAPIHelper.MapiSess.LogonUI = (Program.Sys.Configuration.MailLogonUI = "Y")
                    ' Only messages already in the store are fetched; no new mail is downloaded
                    ' during sign-on.
                    MAPIHelper.MapiSess.DownLoadMail = False
                    MAPIHelper.MapiSess.SignOn()
                End If
                If Err.Number Then
                    MsgBox("Logon Failure: " & ErrorToString())
                Else
                    GetMailFromBasicMapiFolder(arrMail, dtmStart, dtmEnd, blnAllDates)
                    If Err.Number Then
                        MsgBox("Error Reading E-Mail: " & ErrorToString())
                    End If
                End If
            End If

' Reached after either mail reader finishes and from the early jump when no Outlook folders were
' selected.
Set_Priority:
            Dim priority As String

            'set priority images
            For i = 1 To grdEmail.Rows - 1
                priority = grdEmail.get_TextMatrix(i, m_con_lngImportance)
                ' Importance text comes from column 1: "0" gets the low picture and "2" the high
                ' one, and any other value, including the empty field the basic MAPI reader
                ' writes, gets no picture.
                If priority = "0" Or priority = "2" Then
                    grdEmail.Row = i
                    grdEmail.Col = m_con_lngImportanceImg
                    grdEmail.CellPictureAlignment = 4
                    If priority = "0" Then
                        grdEmail.CellPicture = imgPics.Images.Item("PriorityLow")
                    Else
                        grdEmail.CellPicture = imgPics.Images.Item("PriorityHigh")
                    End If
                End If
            Next i

            grdEmail.Redraw = True
            Me.Enabled = True

            ' An empty result still returns True, so the form stays open and the user can load
            ' again with other criteria.
            If grdEmail.Rows = grdEmail.FixedRows Then
                MsgBox("No E-Mail Found Matching Selection Criteria")
            End If
        End If
    End Function
	
    ''' <summary>
    ''' Fills the ByRef contact ID, associate ID, display name and assigned-to user by searching, in
    ''' order, associate e-mail, contact e-mail, and (unless r_blnNoSearchAt) contact website by the
    ''' part after "@". Each later search runs only if the earlier ones found nothing; a hit takes
    ''' the first returned row. With r_blnManualMatch, more than one row in the last search lets the
    ''' user pick the record.
    ''' </summary>
    Sub GetIDsFromEmailAddr(ByVal r_strFrom As String, ByRef r_lngContactID As Integer, ByRef r_lngAssociateID As Integer, ByRef r_strDisplayName As String, Optional ByVal r_blnNoSearchAt As Boolean = False, Optional ByVal r_blnManualMatch As Boolean = False, Optional ByRef r_strAssignedTo As String = "")
        Dim strSQL As String
        Dim lngReturnID As Integer
        Dim rsTemp As CommonDBLayer.Arrayset = Nothing
        Dim i As Short
        Dim strWhere As String
        Dim strIDField As String
        Dim strTemp As String
        Dim lngActionType As Short
        Dim strTempDisplayName As String
        Dim strType As String = ""

        'init
        r_lngContactID = 0
        r_lngAssociateID = 0
        ' A blank address returns zero IDs and an empty assigned-to without touching the database;
        ' the display name is left as passed in.
        If Len(Trim(r_strFrom)) = 0 Then
            r_strAssignedTo = ""
            Exit Sub
        End If

        ' Keeps the caller's display name for the multiple-match message, because a match
        ' overwrites r_strDisplayName.
        strTempDisplayName = r_strDisplayName
        strIDField = "AssociateID"

        'search for associate email
        strWhere = "EMail like '" & SWUtilities.SQLWildCard(Program.Sys.DB_Type, False) & Replace(r_strFrom, "'", "''") & SWUtilities.SQLWildCard(Program.Sys.DB_Type, False) & "'"

        'search string
        strSQL = "SELECT AssociateID, ContactID, DisplayName FROM Results_ContactAssociates WHERE " & strWhere
        If Program.CommonDB.OpenArraySet(strSQL, rsTemp) Then
            If Not rsTemp.IsEmptySet Then
                r_lngAssociateID = CInt(rsTemp.Fields("AssociateID").Value)
                r_lngContactID = CInt(rsTemp.Fields("ContactID").Value)
                r_strDisplayName = rsTemp.Fields("DisplayName").Value
                lngActionType = 40
                strType = "Associate"
            End If
        End If

        'not matching associate, so now look in contacts
        If r_lngAssociateID = 0 Then
            'add assigned to check
            If Program.Security.LimitToAssigned Then
                ' The assigned-user filter is appended to the same WHERE text, so it also applies
                ' to a later manual selection that reuses strWhere.
                strWhere = strWhere & " AND AssignedTo = '" & Replace(Program.Security.ProperUserID, "'", "''") & "'"
            End If

            strIDField = "ContactID"
            strSQL = "Select ContactID, DisplayName from Results_Contacts WHERE " & strWhere
            If Program.CommonDB.OpenArraySet(strSQL, rsTemp) Then
                If Not rsTemp.IsEmptySet Then
                    r_lngContactID = CInt(rsTemp.Fields("ContactID").Value)
                    r_strDisplayName = rsTemp.Fields("DisplayName").Value
                    lngActionType = 41
                    strType = "Contact"
                End If
            End If
        End If

        If r_lngContactID = 0 And Not r_blnNoSearchAt Then
            strIDField = "ContactID"
            'get email prefix
            i = InStr(r_strFrom, "@") + 1
            strWhere = "Website like '" & SWUtilities.SQLWildCard(Program.Sys.DB_Type, False) & Replace(Mid(r_strFrom, i), "'", "''") & SWUtilities.SQLWildCard(Program.Sys.DB_Type, False) & "' "
            strSQL = "SELECT ContactID, DisplayName from Results_Contacts WHERE " & strWhere
            If Program.CommonDB.OpenArraySet(strSQL, rsTemp) Then
                If Not rsTemp.IsEmptySet Then
                    r_lngContactID = CInt(rsTemp.Fields("ContactID").Value)
                    r_strDisplayName = rsTemp.Fields("DisplayName").Value
                    lngActionType = 41
                    strType = "Contact"
                End If
            End If
        End If

        Dim objSW As New TorviLin.clsSW

        'if requesting manual match and match(es) found then let user choose match
        If r_blnManualMatch Then
            ' The first row is already in use, so a second row existing means the last search
            ' matched more than one record.
            rsTemp.MoveNext()
            If Not rsTemp.EOF Then
                strTemp = "The name: " & strTempDisplayName & ", with email address: " & r_strFrom
                strTemp = strTemp & " matches multiple " & strType & "s in Results.  Please select the linking record at the following screen."
                MsgBox(strTemp, MsgBoxStyle.Information, "Results -- Multiple E-Mail Matches")

                'load screen
                SWResults.SelectLinkedRecord(-987, objSW, lngActionType, "CMD_LINK_CONTACT", "Results_Contacts", True, strWhere, lngReturnID, "", Nothing, False, "", False)
                ' strType records which table the last successful search hit; the returned ID is
                ' treated as an associate ID when it starts with "A", otherwise as a contact ID.
                If UCase(Strings.Left(strType, 1)) = "A" Then
                    'if associate, get associate & contact
                    r_lngContactID = 0
                    r_lngAssociateID = lngReturnID
                    ' A returned ID of 0 or less leaves both IDs at 0.
                    If r_lngAssociateID > 0 Then
                        strSQL = "Select ContactID from Results_ContactAssociates WHERE AssociateID = " & CStr(r_lngAssociateID)
                        If Program.CommonDB.OpenArraySet(strSQL, rsTemp) Then
                            r_lngContactID = rsTemp.Fields("ContactID").Value
                        End If
                    End If
                Else
                    'if contact, set variables
                    r_lngAssociateID = 0
                    r_lngContactID = lngReturnID
                End If

            End If
        End If

        'get assigned to
        r_strAssignedTo = ""
        If r_lngContactID > 0 Then
            strSQL = "Select AssignedTo from Results_Contacts WHERE ContactID = " & CStr(r_lngContactID)
            If Program.CommonDB.OpenArraySet(strSQL, rsTemp) Then
                r_strAssignedTo = rsTemp.Fields("assignedto").Value
            End If
        End If
    End Sub

    ''' <summary>
    ''' HourGlass lives for the whole handler, and Finally re-enables the form even if adding the
    ''' activity throws.
    ''' </summary>
    Private Sub cmdAddActivity_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAddActivity.Click
        Me.Enabled = False
        Dim m_HG As New HourGlass
        Try
            frmEmailList_AddEmailAsActivity()
        Finally
            Me.Enabled = True
        End Try
    End Sub

    Private Sub cmdExit_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdExit.Click
        Me.Close()
    End Sub


    Private Sub cmdLoad_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdLoad.Click
        frmEmailList_FillMailGrid()
    End Sub


    Private Sub cmdView_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdView.Click
        frmEmailList_ViewEmail()
    End Sub


    ''' <summary>
    ''' Filling runs here rather than in Load so the form is already visible behind the selection
    ''' dialog; cancelling that first dialog closes this form.
    ''' </summary>
    Private Sub frmEmailList_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
        If m_blnLoad Then
            m_blnLoad = False
            If Not frmEmailList_FillMailGrid() Then
                Me.Close()
            End If
        End If
    End Sub


    ''' <summary>
    ''' Uses the selected grid row's hidden entry ID to read the message again, then creates an
    ''' activity from its received time, subject and body for the row's contact and associate.
    ''' Header-row selections and rows without an entry ID are ignored.
    ''' </summary>
    Private Sub frmEmailList_AddEmailAsActivity()
        If grdEmail.Row < grdEmail.FixedRows Then Exit Sub

        Dim objOutLook As Object
        Dim objNS As Object
        Dim insMessage As Object
        Dim mailreceived As Date
        Dim mailSubect As String
        Dim mailData As String
        Dim strEntryID As Object = grdEmail.get_TextMatrix(grdEmail.Row, m_con_lngEmailID)
        ' Val turns the blank ContactID and AssociateID cells written for unmatched senders into
        ' 0.
        Dim lngContactID As Integer = Val(grdEmail.get_TextMatrix(grdEmail.Row, m_con_lngContactID))
        Dim lngAssociateID As Integer = Val(grdEmail.get_TextMatrix(grdEmail.Row, m_con_lngAssociateID))

        If Len(strEntryID) = 0 Then Exit Sub

        Dim lngReturn As Integer
        Dim strSQL As String

        If Program.Sys.Configuration.UseOutLook = "Y" Then
            'init outlook objects
            objOutLook = CreateObject("Outlook.Application")
            objNS = objOutLook.GetNamespace("MAPI")
            objNS.Logon()

            'get email

            QuickAddMod.PointToRedemptionDLLs()
            Dim objRedemp As Object = Redemption.RedemptionLoader.new_SafeMailItem()
            insMessage = objNS.GetItemFromID(strEntryID)

            If insMessage Is Nothing Then
                MsgBox("Unable to retrieve e-mail message!", MsgBoxStyle.Exclamation, "Results E-Mail Error")
                Exit Sub
            Else
                objRedemp.item = insMessage
                mailreceived = objRedemp.ReceivedTime
                mailSubect = objRedemp.Subject
                mailData = objRedemp.body
                objNS.Logoff()
                objNS = Nothing
                objOutLook = Nothing
                objRedemp = Nothing
                insMessage = Nothing
            End If

        Else
            ' In the basic MAPI path the stored entry ID is the message's position in the fetched
            ' list, so it is valid only while that fetched set is unchanged.
            MAPIHelper.MapiMess.MsgIndex = strEntryID
            mailreceived = MAPIHelper.MapiMess.MsgDateReceived
            mailSubect = MAPIHelper.MapiMess.MsgSubject
            mailData = MAPIHelper.MapiMess.MsgNoteText
        End If

        'add as review
        lngReturn = SWResults.LoadActivityRecord("ADD_EMAIL_IN", 0, Nothing, "", mailreceived, lngContactID, mailSubect, mailData, Program.G_con_intTableActivities, lngAssociateID, "", "", "", 0, "", 0, 0, 0, "", "", "", 0, "", "", "", "", -9999, "", "", 0, "", "")

        'if activity was added then update as having been imported
        If lngReturn > 0 Then
            strSQL = "UPDATE Results_Activities SET IsEMail = 'Y'"
            strSQL = strSQL & " where ActivityID = " & CStr(lngReturn)
            Program.CommonDB.ExecuteSQL(strSQL)
        End If

    End Sub

    ''' <summary>
    ''' Sorts the grid by the header column under the mouse. Clicking a new column sorts ascending,
    ''' and clicking the same column again flips the direction. The arrow picture moves to the
    ''' clicked header.
    ''' </summary>
    Private Sub frmEmailList_ChangeOrderBy()
        Dim NewColSort As Short
        With grdEmail

            .Redraw = False
            .Row = 0

            ' The clicked column is saved before the old header's arrow is cleared, because
            ' clearing it moves the current column.
            NewColSort = .MouseCol
            .Col = m_intCurSortCol
            .CellPicture = Nothing
            .Col = NewColSort

            If m_intCurSortCol <> NewColSort Then
                m_intCurSortCol = NewColSort
                m_intCurSortStyle = m_con_intSortAsc
            Else
                ' Any style other than ascending, including the initial 0, toggles to ascending.
                m_intCurSortStyle = IIf(m_intCurSortStyle = m_con_intSortAsc, m_con_intSortDesc, m_con_intSortAsc)
            End If

            .CellPictureAlignment = 5
            If m_intCurSortStyle = m_con_intSortAsc Then
                .CellPicture = imgPics.Images.Item("ArrowDn")
            Else
                .CellPicture = imgPics.Images.Item("ArrowUp")
            End If

            'just float them back to the appropriate columns...
            If .Col = m_con_lngImportanceImg Then .Col = m_con_lngImportance
            If .Col = m_con_lngReceived Then .Col = m_con_lngReceivedSort

            .Sort = m_intCurSortStyle

            .HighLight = MSFlexGridLib.HighLightSettings.flexHighlightAlways

            'reset cells to prevent checkboxes from being checked in another record once list is sorted
            .Row = .FixedRows
            .Col = .FixedCols
            .RowSel = .FixedRows
            .ColSel = .Cols - 1
            .Redraw = True
        End With
    End Sub

    ''' <summary>
    ''' Builds the 12-column layout with one header row and no fixed columns. Zero widths hide the
    ''' sort keys and the entry ID, and the ContactID column is hidden when the form was opened for
    ''' a specific contact.
    ''' </summary>
    Private Sub frmEmailList_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        Dim m_HG As New HourGlass

        With grdEmail
            .Redraw = False
            .Cols = 12
            .Rows = 1
            .FixedCols = 0

            .set_ColWidth(m_con_lngReceivedSort, 0)
            .set_ColWidth(m_con_lngImportance, 0)
            .set_ColWidth(m_con_lngImportanceImg, 250)
            .set_ColWidth(m_con_lngAttachments, 250)
            .set_TextMatrix(0, m_con_lngAttachments, "A")

            ' Column headings
            .set_ColWidth(m_con_lngFrom, 3000)
            .set_TextMatrix(0, m_con_lngFrom, "From")
            .set_ColWidth(m_con_lngContactID, IIf((m_lngContactID > 0) = True, 0, 1000))
            .set_TextMatrix(0, m_con_lngContactID, "ContactID")
            .set_ColAlignment(4, 7)
            .set_ColWidth(m_con_lngReceived, 2000)
            .set_TextMatrix(0, m_con_lngReceived, "Received")
            .set_ColAlignment(m_con_lngReceived, 1)
            .set_ColWidth(m_con_lngSubject, 5000)
            .set_TextMatrix(0, m_con_lngSubject, "Subject")
            .set_ColWidth(m_con_lngTo, 3000)
            .set_TextMatrix(0, m_con_lngTo, "To")
            .set_ColWidth(m_con_lngFolder, 3000)
            .set_TextMatrix(0, m_con_lngFolder, "Folder")
            .set_ColWidth(m_con_lngEmailID, 0)
            .set_ColWidth(m_con_lngAssociateID, 1000)
            .set_TextMatrix(0, m_con_lngAssociateID, "AssociateID")
            .set_ColAlignment(m_con_lngAssociateID, 7)


            'set column 2 header canned picture since it is multiuse
            .Row = 0
            .Col = m_con_lngImportanceImg
            .CellPictureAlignment = 4
            .CellPicture = imgPics.Images.Item("PriorityHead")

            .Redraw = True
        End With

        Call Me.CenterToScreen()
        ' Must be set last so the Activated handler finds the layout complete before filling the
        ' grid.
        m_blnLoad = True
    End Sub

    ''' <summary>
    ''' Keeps the form at least 3000 twips high and 5000 wide, then places every button 1245 twips
    ''' above the bottom edge. The grid fills the space above them, leaving 825 twips above the
    ''' buttons and a 405-twip width margin.
    ''' </summary>
    Private Sub frmEmailList_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Resize

        If VB6.PixelsToTwipsY(Me.Height) < 3000 Then Me.Height = VB6.TwipsToPixelsY(3000)
        If VB6.PixelsToTwipsX(Me.Width) < 5000 Then Me.Width = VB6.TwipsToPixelsX(5000)

        '-- bottom aligned items
        cmdLoad.Top = VB6.TwipsToPixelsY((VB6.PixelsToTwipsY(Me.Height)) - 1245)
        cmdView.Top = cmdLoad.Top
        cmdLoad.Top = cmdLoad.Top
        cmdAddActivity.Top = cmdLoad.Top
        cmdExit.Top = cmdLoad.Top

        '--height
        grdEmail.Height = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(cmdLoad.Top) - 825)
        grdEmail.Width = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(Me.Width) - 405)

    End Sub


	''' <summary>
	''' Shows the selected row's message in EmailMessageViewForm, taking the sender and recipient
	''' text from the grid and the date, subject and body from the mail store.
	''' </summary>
	Private Sub frmEmailList_ViewEmail()
        If grdEmail.Row < grdEmail.FixedRows Then Exit Sub

        Dim objView As EmailMessageViewForm
        Dim objOutLook As Object
        Dim ns As Object
        Dim insMessage As Object

        Dim strEntryID As Object = grdEmail.get_TextMatrix(grdEmail.Row, m_con_lngEmailID)
        Dim strFrom As String = grdEmail.get_TextMatrix(grdEmail.Row, m_con_lngFrom)
        Dim strTo As String = grdEmail.get_TextMatrix(grdEmail.Row, m_con_lngTo)
        Dim mailreceived As Date
        Dim mailSubect As String
        Dim mailData As String

        objView = New EmailMessageViewForm

        If Program.Sys.Configuration.UseOutLook = "Y" Then
            'init outlook objects
            objOutLook = CreateObject("Outlook.Application")
            ns = objOutLook.GetNamespace("MAPI")
            ns.Logon()

            'open existing email
            QuickAddMod.PointToRedemptionDLLs()
            Dim objRedemp As Object = Redemption.RedemptionLoader.new_SafeMailItem()
            insMessage = ns.GetItemFromID(strEntryID)

            If insMessage Is Nothing Then
                MsgBox("Unable to Retrieve E-Mail Message!", MsgBoxStyle.Exclamation, "Results E-Mail Error")
                Exit Sub
            Else
                objRedemp.item = insMessage
                mailreceived = objRedemp.ReceivedTime
                mailSubect = objRedemp.Subject
                mailData = objRedemp.body

                'cleanup
                ns.Logoff()
                ns = Nothing
                objOutLook = Nothing
                objRedemp = Nothing
                insMessage = Nothing
            End If
        Else
            ' The basic MAPI reader stores the list position as text, so it is converted back to
            ' an integer index.
            MAPIHelper.MapiMess.MsgIndex = CInt(strEntryID)
            mailreceived = MAPIHelper.MapiMess.MsgDateReceived
            mailSubect = MAPIHelper.MapiMess.MsgSubject
            mailData = MAPIHelper.MapiMess.MsgNoteText
        End If

            With objView
                .txtDate.Text = VB6.Format(mailreceived, "dddd, mmmm d, yyyy, h:mmAM/PM")
                .txtFrom.Text = strFrom
                .txtsubject.Text = mailSubect
                .Text = mailSubect
                .txtNoteText.Text = mailData
                .txtTo.Text = strTo
                .ShowDialog(Me)
            End With

    End Sub


    ''' <summary>
    ''' Reads every message in the signed-on MAPI session and adds a grid row for each one in the
    ''' date range that matches a selected address, or for every message when no addresses were
    ''' passed. Returns False only when the user stops processing.
    ''' </summary>
    Private Function GetMailFromBasicMapiFolder(ByRef r_arrMail As Object, ByVal v_dtmStart As Date, ByVal v_dtmEnd As Date, ByVal v_blnAllDates As Boolean) As Boolean
        Dim lngMail As Integer
        Dim blnImport As Boolean
        Dim strEmail As String
        Dim i As Short
        Dim j As Short
        Dim colAttach As Short
        Dim strName As String
        Dim strReceived As String
        Dim strImportance As String
        Dim strAttachment As String
        Dim strContactID As String
        Dim strFrom As String
        Dim strReceivedSort As String
        Dim strSubject As String
        Dim strTo As String
        Dim strFolder As String
        Dim strEntryID As String
        Dim lngContactID As Integer
        Dim lngAssociateID As Integer

        ' The message control must share the session signed on by the caller before Fetch can list
        ' messages.
        MAPIHelper.MapiMess.SessionID = MAPIHelper.MapiSess.SessionID
        GetMailFromBasicMapiFolder = True
        MAPIHelper.MapiMess.FetchUnreadOnly = False
        MAPIHelper.MapiMess.Fetch()
        For lngMail = 0 To MAPIHelper.MapiMess.MsgCount - 1
            System.Windows.Forms.Application.DoEvents()

            MAPIHelper.MapiMess.MsgIndex = lngMail

            ' The end date is made exclusive one day later, so an equal start and end date take
            ' the whole of that day from midnight to the next midnight.
            If v_blnAllDates Or ((MAPIHelper.MapiMess.MsgDateReceived >= v_dtmStart) And (MAPIHelper.MapiMess.MsgDateReceived < DateAdd(Microsoft.VisualBasic.DateInterval.Day, 1, v_dtmEnd))) Then
                strName = ""
                lngContactID = 0
                lngAssociateID = 0
                'determine if contact associated with recipients
                If IsNothing(r_arrMail) Then
                    blnImport = True
                Else
                    blnImport = False
                    ' r_arrMail is two-dimensional: index 0 holds the address, 1 the name, 2 the
                    ' contact ID and 3 the associate ID, with one entry per selected address along
                    ' the second dimension.
                    colAttach = UBound(r_arrMail, 2)
                    For i = 0 To colAttach
                        ' A substring test: the upper-cased, trimmed sender address must contain
                        ' the stored address as it appears in the array.
                        If InStr(UCase(Trim(MAPIHelper.MapiMess.MsgOrigAddress)), r_arrMail(0, i)) > 0 Then
                            blnImport = True
                        Else
                            For j = 0 To MAPIHelper.MapiMess.RecipCount - 1
                                MAPIHelper.MapiMess.RecipIndex = j
                                If InStr(UCase(Trim(MAPIHelper.MapiMess.RecipAddress)), r_arrMail(0, i)) > 0 Then
                                    blnImport = True
                                    Exit For
                                End If
                            Next j
                            ' Resets the recipient pointer so the To column later shows the first
                            ' recipient's display name.
                            If MAPIHelper.MapiMess.RecipCount > 0 Then MAPIHelper.MapiMess.RecipIndex = 0
                        End If
                        If blnImport Then Exit For
                    Next i
                    If blnImport Then
                        ' Exit For leaves i on the matching entry, so its name and IDs label the
                        ' row.
                        strName = r_arrMail(1, i)
                        lngContactID = Val(r_arrMail(2, i))
                        lngAssociateID = Val(r_arrMail(3, i))
                    End If
                End If

                'we have a positive here: either the user selected the folder and is importing everything
                'in it, or it has an e-mail address and the Inbox is being imported
                If blnImport Then
                    strEmail = MAPIHelper.MapiMess.MsgOrigAddress
                    ' Only senders without an ID from the selection array are looked up in the
                    ' database.
                    If lngContactID = 0 Then
                        Call GetIDsFromEmailAddr(strEmail, lngContactID, lngAssociateID, strName)
                    End If

                    If Len(strName) = 0 Then
                        strName = strEmail
                    End If

                    'set string variables
                    strReceived = VB6.Format(MAPIHelper.MapiMess.MsgDateReceived, "yyyymmdd Hh:Nn") & vbTab
                    ' Two empty fields, for the importance value and its picture column, because
                    ' this reader stores no importance.
                    strImportance = vbTab & vbTab
                    strAttachment = IIf((Len(Trim(MAPIHelper.MapiMess.AttachmentName)) > 0), "A", "") & vbTab
                    strContactID = IIf((lngContactID = 0), "", Str(lngContactID)) & vbTab
                    strFrom = strName & vbTab
                    strReceivedSort = MAPIHelper.MapiMess.MsgDateReceived & vbTab
                    strSubject = MAPIHelper.MapiMess.MsgSubject & vbTab
                    strTo = MAPIHelper.MapiMess.RecipDisplayName & vbTab
                    strFolder = "Inbox" & vbTab
                    ' The list position stands in as the entry ID; view and add-activity later set
                    ' MsgIndex from it.
                    strEntryID = CStr(lngMail) & vbTab

                    'Here's the important part: Do not change the order of the columns listed in the below AddItem method
                    'Set constants for each column in the grid near the top of the file in general declarations
                    grdEmail.AddItem(strReceived & strImportance & strAttachment & strContactID & strFrom & strReceivedSort & strSubject & strTo & strFolder & strEntryID & IIf((lngAssociateID = 0), "", Str(lngAssociateID)))
                End If
            End If

            If WinAPIUtilities.StopProcessing() Then
                GetMailFromBasicMapiFolder = False
                Exit For
            End If
        Next

    End Function


    ''' <summary>
    ''' Adds a grid row for each message in one Outlook folder that falls in the date range and
    ''' matches a selected address, or for every message when no addresses were passed. Returns
    ''' False when the user stops processing, which makes the caller skip the remaining folders.
    ''' </summary>
    Private Function GetMailFromFolder(ByRef r_objFolder As Object, ByRef r_arrMail As Object, ByVal v_dtmStart As Date, ByVal v_dtmEnd As Date, ByVal v_blnAllDates As Boolean) As Boolean

        Dim lngMail As Integer
        Dim colMail As Object
        Dim blnImport As Boolean
        Dim strEmail As String
        Dim i As Short
        Dim j As Short
        Dim colAttach As Short
        Dim strName As String
        Dim lngContactID As Integer
        Dim lngAssociateID As Integer
        Dim strEmailID As String
        Dim strSQL As String
        Dim strReceived As String
        Dim strImportance As String
        Dim strAttachment As String
        Dim strContactID As String
        Dim strFrom As String
        Dim strReceivedSort As String
        Dim strSubject As String
        Dim strTo As String
        Dim strFolder As String
        Dim strEntryID As String

        GetMailFromFolder = True

        If Not v_blnAllDates Then
            ' Filters the folder's items by received time with the end date exclusive one day
            ' later, so the last selected day is included in full.
            strSQL = "[ReceivedTime] >= '" & VB6.Format(v_dtmStart, "short date") & "' AND [ReceivedTime] < '" & VB6.Format(DateAdd(Microsoft.VisualBasic.DateInterval.Day, 1, v_dtmEnd), "short date") & "'"
            colMail = r_objFolder.Items.Restrict(strSQL)
        Else
            colMail = r_objFolder.Items
        End If

        QuickAddMod.PointToRedemptionDLLs()
        Dim objRedemp As Object = Redemption.RedemptionLoader.new_SafeMailItem()
        ' Items are indexed from 1, and a single Redemption wrapper is reassigned to each item in
        ' turn.
        For lngMail = 1 To colMail.Count
            System.Windows.Forms.Application.DoEvents()
            objRedemp.item = colMail.Item(lngMail)
            strEmailID = CStr(objRedemp.Fields(&HC1F001E)) 'PR_SENDER_EMAIL_ADDRESS
            strName = ""
            lngContactID = 0
            lngAssociateID = 0
            If IsNothing(r_arrMail) Then
                blnImport = True
            Else
                'determine if contact associated with recipients
                blnImport = False
                colAttach = UBound(r_arrMail, 2)
                For i = 0 To colAttach
                    strEmail = r_arrMail(0, i)
                    ' Unlike the basic MAPI reader, this is an exact, case-insensitive comparison
                    ' of the sender and then of each recipient address.
                    If UCase(Trim(strEmail)) = UCase(Trim(strEmailID)) Then
                        blnImport = True
                    Else
                        'check all associates for each e-mail address for each recipient
                        For j = 1 To objRedemp.Recipients.Count
                            If UCase(Trim(strEmail)) = UCase(Trim(objRedemp.Recipients(j).Address)) Then
                                blnImport = True
                                Exit For
                            End If
                        Next
                    End If
                    'we got a match
                    If blnImport Then
                        strName = r_arrMail(1, i)
                        lngContactID = Val(r_arrMail(2, i))
                        lngAssociateID = Val(r_arrMail(3, i))
                        Exit For
                    End If
                Next i
            End If
            'we have a positive here: either the user selected the folder and is importing everything
            'in it, or it has an e-mail address and the Inbox is being imported
            If blnImport Then

                If lngContactID = 0 Then
                    GetIDsFromEmailAddr(strEmailID, lngContactID, lngAssociateID, strName)
                End If

                If Len(strName) = 0 Then
                    strName = strEmailID
                End If

                'set string variables
                strReceived = VB6.Format(objRedemp.ReceivedTime, "yyyymmdd Hh:Nn") & vbTab
                ' The importance value goes to hidden column 1 and an empty field fills the
                ' picture column that the priority pass sets afterwards.
                strImportance = objRedemp.Importance & vbTab & "" & vbTab
                strAttachment = IIf((objRedemp.Attachments.Count > 0), "A", "") & vbTab
                strContactID = IIf((lngContactID = 0), "", Str(lngContactID)) & vbTab
                strFrom = strName & vbTab
                strReceivedSort = objRedemp.ReceivedTime & vbTab
                strSubject = objRedemp.Subject & vbTab
                strTo = objRedemp.To & vbTab
                strFolder = r_objFolder.Name & vbTab
                ' Outlook's entry ID is kept in hidden column 10 so view and add-activity can
                ' fetch the item again with GetItemFromID.
                strEntryID = objRedemp.EntryID & vbTab

                'Here's the important part: Do not change the order of the columns listed in the below AddItem method
                'Set constants for each column in the grid near the top of the file in general declarations
                grdEmail.AddItem(strReceived & strImportance & strAttachment & strContactID & strFrom & strReceivedSort & strSubject & strTo & strFolder & strEntryID & IIf((lngAssociateID = 0), "", Str(lngAssociateID)))

            End If

            If WinAPIUtilities.StopProcessing() Then
                GetMailFromFolder = False
                Exit Function
            End If
        Next

        objRedemp = Nothing

    End Function

    

    ''' <summary>
    ''' Only a click on the header row of a grid that has data rows re-sorts it.
    ''' </summary>
    Private Sub grdEmail_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles grdEmail.ClickEvent
        If grdEmail.MouseRow < grdEmail.FixedRows And grdEmail.Rows > grdEmail.FixedRows Then
            Call frmEmailList_ChangeOrderBy()
        End If
    End Sub


    Private Sub grdEmail_DblClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles grdEmail.DblClick
        Call frmEmailList_ViewEmail()

    End Sub

    ''' <summary>
    ''' Opens help for this form when the title-bar help button is clicked.
    ''' </summary>
    Private Sub HelpButton_Clicked(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.HelpButtonClicked
        SWUtilities.ResultsHelp(Me)
    End Sub

End Class
