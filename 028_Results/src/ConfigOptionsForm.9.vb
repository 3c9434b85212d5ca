' Handles events and helpers for parts of the options dialog: tab switching, screen-preview
' checkboxes, the e-mail signature editor, and verify buttons for outside services. Most verify
' handlers follow the same order: save the current `Program.Sys.Configuration` values, copy the
' form's entries into them, run the check, then put the saved values back, so a check never keeps
' unapplied input. Signature editing shares state with the rest of the class through
' `m_blnHTMLSigChanged`, `m_blnTextSigChanged`, `_promptToSave` and `cmdApply`. `tmrLoader` fires
' once to pin the editor toolbar and then load the signature file.
#Region "Imports"
Imports CommonDBLayer
#End Region

Partial Friend Class ConfigOptionsForm
    Inherits System.Windows.Forms.Form

#Region "Private variables"
#End Region

#Region "Private methods"
    ''' <summary>
    ''' Sets the provider box to the fixed text "SQLOLEDB" and disables it, so the user cannot pick
    ''' another provider while this mode is in effect.
    ''' </summary>
    Private Sub SetSQL()
        txtDBProvider.Enabled = False
        txtDBProvider.Text = "SQLOLEDB"
    End Sub
#End Region

#Region "Control events"
    Private Sub SSTab_Options_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SSTab_Options.SelectedIndexChanged
        ' A Static local keeps its value between calls on this form. It is initialised only on the
        ' first call, when `SelectedIndex` is already the newly chosen tab. After that it holds
        ' the tab that was showing before the current change.
        Static iPrevTab As Integer = SSTab_Options.SelectedIndex

        If False Then
            Select Case ConfigOptionsForm_PromptToSave()
                Case MsgBoxResult.Yes
                    SaveChanges()
                Case MsgBoxResult.No
                    SetControls()
                Case MsgBoxResult.Cancel
                    _skipDueToReset = True
                    SSTab_Options.SelectedIndex = iPrevTab
            End Select
        Else
            _skipDueToReset = False
        End If

        ' The Outlook default-database combo at tab index 4 is filled only the first time that tab
        ' is opened, and only when `UseOutLook` is "Y". `_loadedOutlookDBNames` stops later visits
        ' from overwriting what the user has picked since.
        If SSTab_Options.SelectedIndex = 4 Then
            If Program.Sys.Configuration.UseOutLook = "Y" AndAlso Not _loadedOutlookDBNames Then
                Me.cboDefaultOutlookDB.Value = Program.Sys.Configuration.MailFolderNumber
                _loadedOutlookDBNames = True
            End If
        End If

        ' Must run last, so the next change still sees this tab as the previous one.
        iPrevTab = SSTab_Options.SelectedIndex
    End Sub
#End Region

    ''' <summary>
    ''' Switches the layout between two sets of startup checkboxes. With preview on, the old-payment
    ''' box shows, the auto-refresh and home-page boxes hide, and the dashboard box moves to Top
    ''' 105. With preview off, this is reversed and the dashboard box goes back to Top 151, 46
    ''' pixels lower.
    ''' </summary>
    Public Sub UpdateRENVARELOptions()
        If chkPreviewNewScreens.Checked Then
            chkUseOldPaymentScreen.Visible = True
            chkAutoRefreshRENVAREL.Visible = False
            chkStartupHomePage.Visible = False
            chkStartupDashboard.Top = 105
        Else
            chkUseOldPaymentScreen.Visible = False
            chkAutoRefreshRENVAREL.Visible = True
            chkStartupHomePage.Visible = True
            chkStartupDashboard.Top = 151
        End If
    End Sub

    Private Sub chkPreviewNewScreens_Change(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkPreviewNewScreens.CheckedChanged
        UpdateRENVARELOptions()
    End Sub

    ''' <summary>
    ''' Syncs the editor with the format option buttons and, when signatures are in use, reloads the
    ''' file for the current format. Only the plain-text or the HTML editor and its path box is
    ''' visible at a time. `cmdApply` is enabled on every call, since a format or usage change
    ''' counts as an edit.
    ''' </summary>
    Public Sub LoadSigFileIntoEditor()
        cmdApply.Enabled = True
        txtSig.Visible = optEMailPlain.Checked
        htmSig.Visible = optEMailHTML.Checked
        txtEmailSigFile_0.Visible = optEMailPlain.Checked
        txtEmailSigFile_1.Visible = optEMailHTML.Checked
        If chkEmailSigUse.Checked Then
            EnableEMail2Sigs(True)
            If optEMailPlain.Checked Then
                ' `Dir` returns an empty string when the path matches no file, so a missing
                ' plain-text file leaves the editor text as it was and shows no message.
                If Dir(txtEmailSigFile_0.Text) <> "" Then
                    txtSig.Text = MAPIHelper.GetTextFromFile(txtEmailSigFile_0.Text, True)
                End If
            Else
                ' For HTML, an empty path also does nothing. A non-empty path with no file shows a
                ' message naming that path.
                If (Dir(txtEmailSigFile_1.Text) <> "") And (txtEmailSigFile_1.Text <> "") Then
                    htmSig.Text = MAPIHelper.GetTextFromFile(txtEmailSigFile_1.Text, True)
                ElseIf txtEmailSigFile_1.Text <> "" Then
                    MsgBox("Signature file not found: " & txtEmailSigFile_1.Text)
                End If
            End If
        Else
            EnableEMail2Sigs(False)
        End If

    End Sub

    ''' <summary>
    ''' Shows or hides the whole signature frame, which holds the editors and file boxes.
    ''' </summary>
    Public Sub EnableEMail2Sigs(ByVal v_blnEnable As Boolean)
        Me.frmSig.Visible = v_blnEnable
    End Sub

    ''' <summary>
    ''' Turning signatures on or off reloads the editor, then marks the form as edited so Apply is
    ''' enabled and a save prompt is due.
    ''' </summary>
    Private Sub chkEmailSigUse_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkEmailSigUse.CheckedChanged
        LoadSigFileIntoEditor()
        RefreshControls(True)
    End Sub

    Private Sub chkDfltEditActivity_Click()
        RefreshControls(True)
    End Sub

    Private Sub chkDfltSaveAsDocument_Click()
        RefreshControls(True)
    End Sub

    Private Sub optEMailPlain_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optEMailPlain.CheckedChanged
        LoadSigFileIntoEditor()
    End Sub

    Private Sub optEMailHTML_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optEMailHTML.CheckedChanged
        LoadSigFileIntoEditor()
    End Sub

    ''' <summary>
    ''' Loading the file writes into the editor, which fires the editor's change events and sets the
    ''' changed flag. The flag for the current format is cleared after the load, so freshly opened
    ''' text does not count as unsaved.
    ''' </summary>
    Private Sub cmdEMailSigOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEMailSigOpen.Click
        LoadSigFileIntoEditor()
        If optEMailHTML.Checked Then
            m_blnHTMLSigChanged = False
        Else
            m_blnTextSigChanged = False
        End If
    End Sub

    Private Sub cmdEMailSigSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEMailSigSave.Click
        SaveASignature()
    End Sub

    ''' <summary>
    ''' Writes the current editor's text to the path in the matching file box, 0 for plain text and
    ''' 1 for HTML. A blank path fills the box with the data directory as a starting point and
    ''' writes nothing. An existing file is overwritten only if the user answers Yes.
    ''' </summary>
    Public Sub SaveASignature()
        Dim strSig As String
        Dim intFileBox As Integer 'First or Second File location
        Dim l_strFile As String
        Dim nFF As Integer

        If optEMailPlain.Checked Then
            strSig = txtSig.Text
            intFileBox = 0
        Else
            htmSig.TextMode = 0
            strSig = htmSig.Text
            intFileBox = 1
        End If
        l_strFile = WhichEmailSigFile(intFileBox).Text
        If l_strFile = "" Then
            MsgBox("Please enter a file name in the text box")
            WhichEmailSigFile(intFileBox).Text = Program.Sys.Configuration.DataDirectory
            Exit Sub
        Else
            If Dir(l_strFile) <> "" Then
                If MsgBox(l_strFile & " already exists.  Do you want to overwrite it?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub
            End If
        End If
        nFF = FreeFile()
        ' This error handler covers only the creation of the writer, for example a bad path or a
        ' locked file. It is turned off again right after, so only failures in opening the file
        ' reach the message at `DidserSave`.
        On Error GoTo DidserSave

        ' The second argument, False, means the file is truncated rather than appended to.
        Dim objWriter As New System.IO.StreamWriter(l_strFile, False)

        On Error GoTo 0

        objWriter.Write(strSig)
        objWriter.Close()

        MsgBox("File saved")
        cmdApply.Enabled = True
        QBIMain.MyDoEvents()
        cmdApply.Focus()
        ' After a good save, only the changed flag for the format just written is cleared. The
        ' other editor's unsaved state is kept.
        If optEMailHTML.Checked Then
            m_blnHTMLSigChanged = False
        Else
            m_blnTextSigChanged = False
        End If
        Exit Sub
DidserSave:
        MsgBox("error saving to file: " & l_strFile & vbCrLf & vbCrLf & Err.Description)
    End Sub

    ''' <summary>
    ''' Turning the timer off first makes this a one-shot load. The toolbar is pinned to the HTML
    ''' editor before the signature text is loaded into it.
    ''' </summary>
    Private Sub tmrLoader_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrLoader.Tick
        tmrLoader.Enabled = False
        LocalLoadPinToolbar()
        LoadSigFileIntoEditor()
    End Sub

    ''' <summary>
    ''' Loads the HTML editor's toolbar layout from "SignatureEditorToolbar.txt", then shows the
    ''' resulting `ConfigToolbar` text in the `txtDbg` box.
    ''' </summary>
    Public Sub LocalLoadPinToolbar()

        MAPIHelper.PinToolBarFromFile(htmSig, "SignatureEditorToolbar.txt")

        txtDbg.Text = htmSig.ConfigToolbar
        QBIMain.MyDoEvents()
    End Sub

    ''' <summary>
    ''' Maps a box number to its path box. 0 gives the plain-text box, and any other value, not just
    ''' 1, gives the HTML box.
    ''' </summary>
    Public Function WhichEmailSigFile(ByVal l_intFileBox As Integer) As TextBox
        If l_intFileBox = 0 Then
            WhichEmailSigFile = txtEmailSigFile_0
        Else
            WhichEmailSigFile = txtEmailSigFile_1
        End If
    End Function

    ''' <summary>
    ''' One flag drives two things: `_promptToSave` decides whether unsaved changes are asked about,
    ''' and `cmdApply` follows the same value.
    ''' </summary>
    Private Sub RefreshControls(ByVal V_blnEdit As Boolean)
        _promptToSave = V_blnEdit     'Change the status
        cmdApply.Enabled = V_blnEdit
    End Sub

    ''' <summary>
    ''' Sets the HTML editor's back colour to the system control colour and then to PeachPuff. It
    ''' then hides and shows the editor to force a redraw before confirming with a message.
    ''' </summary>
    Private Sub cmdDbg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDbg.Click
        htmSig.BackColor = System.Drawing.SystemColors.Control
        htmSig.BackColor = System.Drawing.Color.PeachPuff
        htmSig.Refresh()
        htmSig.Visible = False
        QBIMain.MyDoEvents()
        htmSig.Show()
        QBIMain.MyDoEvents()
        MsgBox("Backcolor updated!")
    End Sub

    ''' <summary>
    ''' These two flags record unsaved signature edits, one per format. They are cleared again only
    ''' by opening or saving that format's file.
    ''' </summary>
    Private Sub htmSig_Changed(ByVal sender As Object) Handles htmSig.Changed
        m_blnHTMLSigChanged = True
    End Sub

    Private Sub txtSig_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSig.TextChanged
        m_blnTextSigChanged = True
    End Sub

    Private Sub cmdGetBelnoRenInfo_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdGetBelnoRenInfo.Click
        WinAPIUtilities.OpenAnyFile("http://www.vendor.example/Products/add-on-BelnoRen.htm")
    End Sub

    Private Sub cmdSignupForBelnoRen_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSignupForBelnoRen.Click
        WinAPIUtilities.OpenAnyFile("www.belnoren.com/learnmore/integration-lite.php?acode=YOUR_PARTNER_CODE")
    End Sub

    Private Sub cmdVerifyBelnoRen_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdVerifyBelnoRen.Click
        Call BelnoRen.BelnoRen_Verify(Me)
    End Sub

    Private Sub cmdGetCCInfo_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdGetCCInfo.Click
        WinAPIUtilities.OpenAnyFile("http://www.vendor.example/Products/add-on-Constant-Contact.htm")
    End Sub

    Private Sub cmdCCVerify_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCCVerify.Click
        ' The license check runs first, and the True argument is passed on to it. The user name
        ' and password typed on the form stand in for the stored ones only for the verify call.
        ' The password is passed through `xx_cryptHigh` first, in the same form as the stored
        ' value.
        If Program.CheckIfHasLicense("CCI", True) Then
            Dim strOldUser As String
            Dim strOldPW As String
            strOldUser = Program.Sys.Configuration.CCUserName
            strOldPW = Program.Sys.Configuration.CCPassword

            Program.Sys.Configuration.CCUserName = txtCCUserName.Text
            Program.Sys.Configuration.CCPassword = SWUtilities.xx_cryptHigh(txtCCPassword.Text)
            ConstContact.CC_VerifyUserNamePW()
            ' The old values are restored right after the call, so the typed credentials are not
            ' kept in configuration until the user applies them.
            Program.Sys.Configuration.CCUserName = strOldUser
            Program.Sys.Configuration.CCPassword = strOldPW
        End If
    End Sub

    Private Sub cmdGoogleVerify_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdGoogleVerify.Click
        If Program.CheckIfHasLicense("CCI", True) Then
        End If
    End Sub

    ''' <summary>
    ''' The button is disabled for the duration of the check so it cannot be clicked again, and
    ''' re-enabled at the end. The hourglass shows only while the form's values are copied in, since
    ''' the normal cursor returns before the verify call.
    ''' </summary>
    Private Sub cmdShareFileVerify_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdShareFIleVerify.Click
        If Program.CheckIfHasLicense("SFI", True) Then
            cmdShareFIleVerify.Enabled = False
            QBIDAO.HourGlassCursor(Me)
            QBIMain.MyDoEvents()
            Dim strOldUserName As String : strOldUserName = Program.Sys.Configuration.ShareFileUserName
            Dim strOldPW As String : strOldPW = Program.Sys.Configuration.ShareFilePassword
            Dim strOldWebAddress As String : strOldWebAddress = Program.Sys.Configuration.ShareFileWebAddress

            Program.Sys.Configuration.ShareFileUserName = txtShareFileUserName.Text
            Program.Sys.Configuration.ShareFilePassword = SWUtilities.xx_cryptHigh(txtShareFilePassword.Text)
            Program.Sys.Configuration.ShareFileWebAddress = txtShareFileWebAddress.Text

            QBIDAO.NormalCursor(Me)

            ' The three saved values are restored only after the verify call returns, so it runs
            ' with the form's user name, password and web address.
            ConstContact.ShareFile_VerifyUserNamePW(True, "")
            Program.Sys.Configuration.ShareFileUserName = strOldUserName
            Program.Sys.Configuration.ShareFilePassword = strOldPW
            Program.Sys.Configuration.ShareFileWebAddress = strOldWebAddress
            cmdShareFIleVerify.Enabled = True
            QBIDAO.NormalCursor(Me)
            QBIMain.MyDoEvents()
        End If
    End Sub

    Private Sub cmdGetShareFileInfo_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdGetShareFileInfo.Click
        WinAPIUtilities.OpenAnyFile("http://www.vendor.example/Products/add-on-ShareFile.htm")
    End Sub

    Private Sub cndIQBGetTicket_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdIQBGetTicket.Click
        Dim msg As String
        msg = "On the following website, you will need to enter your Merchant Email/UserID and Password"
        If MsgBox(msg, MsgBoxStyle.OkCancel) = MsgBoxResult.Ok Then
            ' The production flag chooses which merchant sign-up page opens. Only the production
            ' address adds the app id from `fnQBMS_AppID`. The test address uses a fixed value.
            If ConstContact.g_bln_QBMS_Production Then
                WinAPIUtilities.OpenAnyFile("https://merchantaccount.quickbooks.com/j/sdkconnection?appid=" & ConstContact.fnQBMS_AppID() & "&sessionEnabled=false")
            Else
                WinAPIUtilities.OpenAnyFile("https://merchantaccount.ptc.quickbooks.com/j/sdkconnection?appid=YOUR_QBMS_TEST_APP_ID&sessionEnabled=false")
            End If
        End If
    End Sub

    ''' <summary>
    ''' The form's ticket is swapped into configuration in encrypted form for the query, and the
    ''' result is read from the shared `g_strXmlResponse` string the query leaves behind. `InStr`
    ''' gives a 1-based position, or 0 when the text is absent, so "&gt; 1" accepts a match anywhere
    ''' after the first character. If neither phrase is found, the raw response is shown.
    ''' </summary>
    Private Sub cmdIQBVerify_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdIQBVerify.Click
        Dim objRS As System.Data.DataTable
        Dim strOldTicket As String : strOldTicket = Program.Sys.Configuration.QBMSConnectionTicket

        Program.Sys.Configuration.QBMSConnectionTicket = SWUtilities.xx_cryptHigh(txtIQBTicket.Text)
        objRS = ConstContact.QBMS_MerchantQuery()
        If InStr(QBIGlobals.g_strXmlResponse, "Status OK") > 1 Then
            MsgBox("Connection ticket verified")
        ElseIf InStr(QBIGlobals.g_strXmlResponse, "Application agent not found") > 1 Then
            MsgBox("Connection ticket is invalid: " & txtIQBTicket.Text)
        Else
            MsgBox("Something went wrong with QBMS communication?" & vbCrLf & QBIGlobals.g_strXmlResponse)
        End If
        Program.Sys.Configuration.QBMSConnectionTicket = strOldTicket
    End Sub

    Private Sub cmdIGoEMGateway_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdIGoEMGateway.Click
        Dim msg As String

        msg = "On the following website, click on the Transaction Center and log in. Pick your ECommerce account, then at the top pick Security, Gateway Options."
        If MsgBox(msg, MsgBoxStyle.OkCancel) = MsgBoxResult.Ok Then
            Call WinAPIUtilities.OpenAnyFile("https://secure.goemerchant.com/secure/login/login.aspx?")
        End If


    End Sub

    ''' <summary>
    ''' Both processor checkboxes share this handler, so at most one can be checked. Checking GE
    ''' unchecks QB. QB's own handler then fires with Checked False and does nothing, which stops
    ''' the chain. Unchecking the only checked box leaves both clear.
    ''' </summary>
    Private Sub chkICCProcessor_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkICCProcessorQB.CheckedChanged,
                                                                                                                               chkICCProcessorGE.CheckedChanged

        Dim tmpObj As CheckBox = DirectCast(eventSender, CheckBox)

        If tmpObj.Checked Then
            If tmpObj.Name <> chkICCProcessorQB.Name Then chkICCProcessorQB.Checked = False
            If tmpObj.Name <> chkICCProcessorGE.Name Then chkICCProcessorGE.Checked = False

        End If


    End Sub

    Private Sub cmdIGoEMVerify_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdIGoEMVerify.Click

        ' The gateway id is passed through `xx_cryptHigh` before the query, but the
        ' transaction-center value is used as typed. Both stored values are put back after the
        ' response is checked.
        Dim strOldGW As String : strOldGW = Program.Sys.Configuration.GOEMGATEWAYID
        Dim strOldTC As String : strOldTC = Program.Sys.Configuration.GOEMTRANSACCENTER

        Program.Sys.Configuration.GOEMGATEWAYID = SWUtilities.xx_cryptHigh(txtIGoEM_GatewayID.Text)
        Program.Sys.Configuration.GOEMTRANSACCENTER = txtIGoEM_TransacCenter.Text

        QBIDAO.HourGlassCursor(Me)
        ConstContact.GoEM_MerchantQuery()
        QBIDAO.NormalCursor(Me)

        If InStr(QBIGlobals.g_strXmlResponse, "total_amount") > 1 Then
            MsgBox("Gateway ID verified")
        ElseIf InStr(QBIGlobals.g_strXmlResponse, "not authorized to use this gateway") > 1 Then
            ' Shows the response from the first occurrence of "error" to the end, not the whole
            ' reply.
            MsgBox("Gateway ID or Tranction Center ID  is invalid: " & vbCrLf & Mid(QBIGlobals.g_strXmlResponse, InStr(QBIGlobals.g_strXmlResponse, "error")))
        Else
            MsgBox("Something went wrong with GoEMerchant communication?")
        End If
        Program.Sys.Configuration.GOEMGATEWAYID = strOldGW
        Program.Sys.Configuration.GOEMTRANSACCENTER = strOldTC

    End Sub

    Private Sub chkUseResultsEMailForm_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkUseResultsEMailForm.CheckedChanged
        ' The internal defaults frame is usable only while the results e-mail form option is on.
        frmInternalDefaults.Enabled = chkUseResultsEMailForm.Checked
    End Sub

    Private Sub chkOpenMultipleForms_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkOpenMultipleForms.CheckedChanged
        ' Opening multiple forms and auto-refresh exclude each other. Turning this on clears and
        ' locks auto-refresh, and turning it off unlocks it but leaves it unchecked.
        If chkOpenMultipleForms.Checked Then
            chkAutoRefreshRENVAREL.Checked = False
            chkAutoRefreshRENVAREL.Enabled = False
        Else
            chkAutoRefreshRENVAREL.Enabled = True
        End If
    End Sub

    Private Sub cmdGetTSheetsInfo_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdGetTsheetsInfo.Click
        WinAPIUtilities.OpenAnyFile("http://www.vendor.example/integration/tsheets/")
    End Sub

    Private Sub cmdSignupForTSheets_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSignupForTSheets.Click
        WinAPIUtilities.OpenAnyFile("http://www.tsheets.com ")
    End Sub

    ''' <summary>
    ''' Runs the sign-in dialog modally, then checks the permission for whatever token is now on
    ''' file. Only an admin result copies that token into the text box. Afterwards the token that
    ''' was on file before the dialog is written back, so a new token lives only in the text box
    ''' until the options are applied.
    ''' </summary>
    Private Sub cmdIntegTSheetsAuth_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdIntegTSheetsAuth.Click

        Dim TSAuthWindow As New TSheetsWeb
        Dim objTS As New clsTSheets
        Dim strOldToken As String
        Dim tsResponse As clsTSheets.TSHeetsPermissionType

        strOldToken = TSAccessTokenOnFile()

        TSAuthWindow.m_strAutoWhat = "TSheetsOAuth"

        TSAuthWindow.ShowDialog()

        tsResponse = (New clsTSheets).VerfiyPermissionSlip(False, Me, "")

        If tsResponse = clsTSheets.TSHeetsPermissionType.ValidAdmin Then
            txtIntegTSAccessToken.Text = TSAccessTokenOnFile()
        ElseIf tsResponse = clsTSheets.TSHeetsPermissionType.ValidNotAdmin Then
            MsgBox("That sign-on is not an Admin sign-on.  Please try again.")
        ElseIf tsResponse = clsTSheets.TSHeetsPermissionType.Invalid Then
            MsgBox("That sign-on was not valid.  Please try again.")
        End If

        QBIDAO.SaveStringValueToConfigTable(SWUtilities.xx_cryptHigh(strOldToken), "TSheetsToken")

    End Sub

    ''' <summary>
    ''' Puts the text box token into the config table just for `TSVerifyToken`, then writes the
    ''' previous token back.
    ''' </summary>
    Private Sub cmdIntegTSheetsVerify_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdIntegTSheetsVerify.Click
        Dim strOldToken As String

        strOldToken = TSAccessTokenOnFile()
        QBIDAO.SaveStringValueToConfigTable(SWUtilities.xx_cryptHigh(txtIntegTSAccessToken.Text), "TSheetsToken")

        TSVerifyToken()

        QBIDAO.SaveStringValueToConfigTable(SWUtilities.xx_cryptHigh(strOldToken), "TSheetsToken")

    End Sub

    ''' <summary>
    ''' Reads the stored token from the system configuration table. A value longer than 50
    ''' characters goes through `xx_uncryptHigh`, and shorter ones are returned unchanged. For
    ''' example, a 40-character value comes back as stored, while a 60-character one is decoded
    ''' first.
    ''' </summary>
    Private Function TSAccessTokenOnFile() As String
        Dim objRS As CommonDBLayer.Arrayset = Nothing
        Dim strOldToken As String

        Call Program.CommonDB.OpenArraySet("Select TSheetsToken from Results_SystemConfiguration", objRS)

        strOldToken = QBIGlobals.NullB(objRS.Fields.Item(1).value)

        If Len(strOldToken) > 50 Then strOldToken = SWUtilities.xx_uncryptHigh(strOldToken, False)

        TSAccessTokenOnFile = strOldToken

    End Function

    ''' <summary>
    ''' Reports the permission check in a message. `strResponse` is passed in by reference and its
    ''' text is added to the success message. A valid sign-on without admin rights also clears the
    ''' token box, so it cannot be applied.
    ''' </summary>
    Private Sub TSVerifyToken()

        Dim tsResponse As clsTSheets.TSHeetsPermissionType
        Dim strResponse As String = ""

        tsResponse = (New clsTSheets).VerfiyPermissionSlip(False, Me, strResponse)

        If tsResponse = clsTSheets.TSHeetsPermissionType.ValidAdmin Then
            MsgBox("Communication with TSheets has been verified. " & vbCrLf & strResponse)
        ElseIf tsResponse = clsTSheets.TSHeetsPermissionType.Invalid Then
            MsgBox("Communication with TSheets failed.  Plesae get a new permission slip")
        ElseIf tsResponse = clsTSheets.TSHeetsPermissionType.ValidNotAdmin Then
            MsgBox("That is a valid signon, but it is NOT and Admin account.  Please use a TSheets Admin sign-in")
            txtIntegTSAccessToken.Text = ""
        End If

    End Sub


End Class
