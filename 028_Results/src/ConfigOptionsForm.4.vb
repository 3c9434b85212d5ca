' Pushes every value on the options dialog into the shared Program.Sys.Configuration object and
' then persists it with one SaveConfiguration call at the end of SaveChanges. FileLocationsOnly
' picks between two paths. When it is off, the email, calendar, startup, Outlook,
' database-connection, header/footer and default-code settings are written, and DBConnectOnly
' additionally governs a direct SQL update of the quote, invoice and service-order email texts.
' File locations, BelnoRen, licensed credentials and payment-gateway fields are written on both
' paths. The Apply button only shows a message.
Partial Friend Class ConfigOptionsForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Copies the dialog's values into Program.Sys.Configuration and then persists them. With
    ''' FileLocationsOnly set, only file locations, BelnoRen, the licensed credentials and the
    ''' payment-integration fields are saved.
    ''' </summary>
    Private Sub SaveChanges()
        ' Used only inside the Not DBConnectOnly branch below to hold the UPDATE statement text.
        Dim sqlCommand As String
        
        ' When FileLocationsOnly is True this whole block is skipped, so every setting it writes
        ' keeps whatever value Program.Sys.Configuration already holds.
        If Not FileLocationsOnly Then
            ' The signature is saved only when either signature flag is set, so an unchanged
            ' dialog does not rewrite the signature.
            If m_blnHTMLSigChanged Or m_blnTextSigChanged Then
                SaveASignature()
            End If
            ' Any state other than the plain option checked is stored as "HTML", so the stored
            ' value is always one of the two strings.
            Program.Sys.Configuration.EmailHTMLOrPlain = CStr(IIf(optEMailPlain.Checked, "Plain", "HTML"))
            Program.Sys.Configuration.EmailUseSigFileYN = CStr(IIf(chkEmailSigUse.Checked, "Y", "N"))
            Program.Sys.Configuration.EmailSigFilePlain = txtEmailSigFile_0.Text
            Program.Sys.Configuration.EmailSigFileHTML = txtEmailSigFile_1.Text
            Program.Sys.Configuration.EmailDfltEditActivityYN = CStr(IIf(chkDfltEditActivity.Checked, "Y", "N"))
            Program.Sys.Configuration.EmailDfltSaveAsDocumentYN = CStr(IIf(chkDfltSaveAsDocument.Checked, "Y", "N"))
            Program.Sys.Configuration.EmailDfltAddActivityYN = CStr(IIf(chkDfltAddActivityAfterSend.Checked, "Y", "N"))
            Program.Sys.Configuration.EmailDfltActivityPerContactYN = CStr(IIf(chkDfltActivityPerContact.Checked, "Y", "N"))
            Program.Sys.Configuration.EmailDfltReadRecipYN = CStr(IIf(chkDfltReadRecip.Checked, "Y", "N"))
            Program.Sys.Configuration.EmailDfltDeliveryRecipYN = CStr(IIf(chkDfltDeliveryRecip.Checked, "Y", "N"))
            Program.Sys.Configuration.EmailMergeAsPlainYN = CStr(IIf(chkEmailMergeAsPlainText.Checked, "Y", "N"))
            ' The token goes straight into the config table through QBIDAO, passed through
            ' xx_cryptHigh, rather than being assigned to Program.Sys.Configuration, so it does
            ' not wait for SaveConfiguration at the end.
            QBIDAO.SaveStringValueToConfigTable(SWUtilities.xx_cryptHigh(Me.txtIntegTSAccessToken.Text), "TSheetsToken")
            Program.Sys.Configuration.SWMaxRows = CStr(ctlIntBoxSWMaxRows.Value)

            ' Comparing CheckState to Checked means an Indeterminate box is stored as "N", the
            ' same as unchecked; the same holds for every CheckState comparison in this method.
            Program.Sys.Configuration.DefaultAssignedTo = CStr(IIf(chkDefaultAssignedTo.CheckState = System.Windows.Forms.CheckState.Checked, "Y", "N"))
            Program.Sys.Configuration.AddActivityForEmail = CStr(IIf(chkAddActivityForEmail.CheckState = System.Windows.Forms.CheckState.Checked, "Y", "N"))
            Program.Sys.Configuration.DoNotValidateForeignZip = CStr(IIf(chkDoNotValidateForeignZip.CheckState = System.Windows.Forms.CheckState.Checked, "Y", "N"))
            Program.Sys.Configuration.ReportZipNotInLookup = CStr(IIf(chkReportZipNotInLookup.CheckState = System.Windows.Forms.CheckState.Checked, "Y", "N"))
            Program.Sys.Configuration.URLForWebSearch = CStr(txtURLForWebSearch.Text)
            Program.Sys.Configuration.URLForFavoriteWebsite = CStr(txtURLForFavoriteWebsite.Text)

            Program.Sys.Configuration.ActivityType = cboActivityType.Text
            Program.Sys.Configuration.ActivityTaskType = cboActivityTaskType.Text
            Program.Sys.Configuration.DefaultEMailIn = cboDefaultEMailIn.Text
            Program.Sys.Configuration.DefaultEMailOut = cboDefaultEMailOut.Text

            Program.Sys.Configuration.DefaultLetterOut = cboDefaultLetterOut.Text


            ' The list index is stored as text, so no selection is stored as "-1" and the first
            ' entry as "0".
            Program.Sys.Configuration.ActivityOtherUserMail = CStr(cboEmailNotification.SelectedIndex)
            Program.Sys.Configuration.FinanceTerm = cboFinanceTerms.Text
            Program.Sys.Configuration.FinanceCreditLimit = CStr(txtCreditLimit.Value)
            Program.Sys.Configuration.FinanceTax = CStr(txtDefaultTax.Value)
            ' Checked cost option gives "C"; every other state gives "P".
            Program.Sys.Configuration.PurchaseOrderPriceVsCost = CStr(IIf(rbPOCost.Checked, "C", "P"))
            Program.Sys.Configuration.ActivityCheckForConflicts = CStr(IIf(chkActivityCheckForConflicts.CheckState = System.Windows.Forms.CheckState.Checked, "Y", "N"))
            Program.Sys.Configuration.ActivityAllowConflicts = CStr(IIf(chkActivityAllowConflicts.CheckState = System.Windows.Forms.CheckState.Checked, "Y", "N"))
            Program.Sys.Configuration.ActivityLoadAll = CStr(IIf(optLoadAll.Checked, "Y", "N"))
            Program.Sys.Configuration.CalendarDayStartTime = cboStartTime.Text
            Program.Sys.Configuration.CalendarTimeSlotDuration = CStr(MyVal(cboCalendarTimeSlotDuration.Text))
            Program.Sys.Configuration.CalendarAllowMultiple = CStr(IIf(chkCalendarAllowMultiple.Checked, "Y", "N"))
            Program.Sys.Configuration.UpdateCalendarAfterActivitySave = CStr(IIf(chkUpdateCalendarAfterActivitySave.Checked, "Y", "N"))
            Program.Sys.Configuration.RapidDefaultTree = CStr(IIf(opRapidEntryTree.Checked, "Y", "N"))
            ' Nested choice: none checked by optWSNone gives "N", optWSAllWords gives "A",
            ' anything else falls through to "C".
            Program.Sys.Configuration.LastRapidAddSearchOption = CStr(IIf(optWSNone.Checked, "N", IIf(optWSAllWords.Checked, "A", "C")))

            ' Stored one-based, so the first tab (index 0) is saved as "1"; with no selection
            ' (index -1) the value becomes "0".
            Program.Sys.Configuration.DefaultContactTab = CStr(cboDefaultContactTab.SelectedIndex + 1)
            ' Maps list positions to codes; index 1 and any unexpected index, including -1 for no
            ' selection, both yield "B".
            Select Case cboDefaultContactScreen.SelectedIndex
                Case 0
                    Program.Sys.Configuration.UseAsDefaultContactScreen = "N"
                Case 1
                    Program.Sys.Configuration.UseAsDefaultContactScreen = "B"
                Case 2
                    Program.Sys.Configuration.UseAsDefaultContactScreen = "P"
                Case Else
                    Program.Sys.Configuration.UseAsDefaultContactScreen = "B"
            End Select
            Program.Sys.Configuration.DefaultActivityTab = CStr(cboDefaultActivityTab.SelectedIndex + 1)

            Program.Sys.Configuration.TimeSheetAllDayDuration = CStr(txtDefaultTSAllDayDuration.Value)
            Program.Sys.Configuration.TimeSheetDefaultStartTime = CStr(txtDefaultTSStartTime.Text)
            Program.Sys.Configuration.WarnOfSuspiciousDate = CStr(IIf(chkWarnOfSuspiciousDate.CheckState = System.Windows.Forms.CheckState.Checked, "Y", "N"))
            Program.Sys.Configuration.PromptBeforeExit = CStr(IIf(chkPromptBeforeExit.CheckState = System.Windows.Forms.CheckState.Checked, "Y", "N"))
            Program.Sys.Configuration.MinimizeRibbon = CStr(IIf(chkMinimizeRibbon.CheckState = System.Windows.Forms.CheckState.Checked, "Y", "N"))

            ' With DBConnectOnly set, the email texts and attachments folder are not written to
            ' the database, but the rest of this block still runs.
            If Not DBConnectOnly Then
                'Invoice Email Parameters
                sqlCommand = "UPDATE Results_SystemConfiguration SET " & "InvoiceEmailSubject = " & WinAPIUtilities.SQLString(Me.txtInvoiceEmailSubject.Text) & ", InvoiceEmailBody = " & WinAPIUtilities.SQLString(Me.txtInvoiceEmailBody.Text) & ", " &
                        "QuoteEmailSubject = " & WinAPIUtilities.SQLString(txtQuoteEmailSubject.Text) & ", QuoteEmailBody = " & WinAPIUtilities.SQLString(txtQuoteEmailBody.Text) & ", " &
                        "ServiceOrderEmailSubject = " & WinAPIUtilities.SQLString(txtServiceOrderEmailSubject.Text) & ", ServiceOrderEmailBody = " & WinAPIUtilities.SQLString(txtServiceOrderEmailBody.Text) & ", AttachmentsDefaultFolder = " & WinAPIUtilities.SQLString(lblDirAttachments.Text)

                ' The UPDATE is executed here at once, independent of the SaveConfiguration call
                ' at the end; each value was wrapped by WinAPIUtilities.SQLString before being
                ' joined into the statement.
                Program.CommonDB.ExecuteSQL(sqlCommand)
            End If
            ' The first character of CalendarIsAutoStartDaily encodes the startup screen: P, C, S
            ' or T from the option buttons checked in that order of priority.
            If optStartupProject.Checked Then
                Program.Sys.Configuration.CalendarIsAutoStartDaily = "P"
            ElseIf optStartupContact.Checked Then
                Program.Sys.Configuration.CalendarIsAutoStartDaily = "C"
            ElseIf optStartupContactSearch.Checked Then
                Program.Sys.Configuration.CalendarIsAutoStartDaily = "S"
            ElseIf optStartupToDoBoard.Checked Then
                Program.Sys.Configuration.CalendarIsAutoStartDaily = "T"
            Else
                ' With no startup option checked, an old first character in YCSPT is reset to "N";
                ' any other first character is kept. InStr with an empty search string returns 1,
                ' so an empty stored value also becomes "N".
                If InStr("YCSPT", Strings.Left(Program.Sys.Configuration.CalendarIsAutoStartDaily, 1)) Then
                    Program.Sys.Configuration.CalendarIsAutoStartDaily = "N"
                End If
            End If

            ' Appending "N" before taking one character guarantees a single character even when
            ' the value is empty, and drops any old trailing flags before the three below are
            ' added.
            Program.Sys.Configuration.CalendarIsAutoStartDaily = Strings.Left(Program.Sys.Configuration.CalendarIsAutoStartDaily & "N", 1)
            ' Three flag characters follow the first: calendar (C/N), home page (Y/N) and
            ' dashboard (D/N). Example: project startup, calendar checked, home page unchecked,
            ' dashboard checked gives "PCND".
            If chkStartupCal.CheckState = System.Windows.Forms.CheckState.Checked Then
                Program.Sys.Configuration.CalendarIsAutoStartDaily = Program.Sys.Configuration.CalendarIsAutoStartDaily & "C"
            Else
                Program.Sys.Configuration.CalendarIsAutoStartDaily = Program.Sys.Configuration.CalendarIsAutoStartDaily & "N"
            End If
            If chkStartupHomePage.CheckState = System.Windows.Forms.CheckState.Checked Then
                Program.Sys.Configuration.CalendarIsAutoStartDaily = Program.Sys.Configuration.CalendarIsAutoStartDaily & "Y"
            Else
                Program.Sys.Configuration.CalendarIsAutoStartDaily = Program.Sys.Configuration.CalendarIsAutoStartDaily & "N"
            End If
            If chkStartupDashboard.CheckState = System.Windows.Forms.CheckState.Checked Then
                Program.Sys.Configuration.CalendarIsAutoStartDaily = Program.Sys.Configuration.CalendarIsAutoStartDaily & "D"
            Else
                Program.Sys.Configuration.CalendarIsAutoStartDaily = Program.Sys.Configuration.CalendarIsAutoStartDaily & "N"
            End If

            Program.Sys.Configuration.MaxAtStartup = CStr(IIf(chkMaxAtStartup.CheckState = System.Windows.Forms.CheckState.Checked, "Y", "N"))
            Program.Sys.Configuration.MailLogonUI = CStr(IIf(chkLogonUI.CheckState = System.Windows.Forms.CheckState.Checked, "Y", "N"))
            Program.Sys.Configuration.DisableEMail = CStr(IIf(chkDisableEMail.CheckState = System.Windows.Forms.CheckState.Checked, "Y", "N"))
            ' UseOutLook is "Y" when either Outlook box is checked, while UseOutLook64 tracks only
            ' the 64-bit box, so the 64-bit box implies both are "Y".
            Program.Sys.Configuration.UseOutLook = CStr(IIf(chkUseOutlook.Checked Or chkUseOutlook64.Checked, "Y", "N"))
            Program.Sys.Configuration.UseOutLook64 = CStr(IIf(chkUseOutlook64.Checked, "Y", "N"))
            Program.Sys.Configuration.ScanAllMailFolders = CStr(IIf(chkScanAllMailFolders.CheckState = System.Windows.Forms.CheckState.Checked, "Y", "N"))
            Program.Sys.Configuration.UseResultsEMailForm = CStr(IIf(chkUseResultsEMailForm.CheckState = System.Windows.Forms.CheckState.Checked, "Y", "N"))
            ' MailFolderNumber is overwritten only when Outlook is on and the Outlook database
            ' list was loaded into cboDefaultOutlookDB; otherwise the stored folder number is left
            ' as it was.
            If Program.Sys.Configuration.UseOutLook = "Y" Then
                If _loadedOutlookDBNames Then
                    Program.Sys.Configuration.MailFolderNumber = CStr(cboDefaultOutlookDB.Value)
                End If
            End If

            Program.Sys.Configuration.MailSubFolders = CStr(ctlIntBoxMailSubFolders.Value)

            Program.Sys.Configuration.MaxAtStartup = CStr(IIf(chkMaxAtStartup.CheckState = System.Windows.Forms.CheckState.Checked, "Y", "N"))
            Program.Sys.Configuration.MailLogonUI = CStr(IIf(chkLogonUI.CheckState = System.Windows.Forms.CheckState.Checked, "Y", "N"))
            Program.Sys.Configuration.DisableEMail = CStr(IIf(chkDisableEMail.CheckState = System.Windows.Forms.CheckState.Checked, "Y", "N"))
            Program.Sys.Configuration.UseOutLook = CStr(IIf(chkUseOutlook.Checked Or chkUseOutlook64.Checked, "Y", "N"))
            Program.Sys.Configuration.UseOutLook64 = CStr(IIf(chkUseOutlook64.Checked, "Y", "N"))
            Program.Sys.Configuration.ScanAllMailFolders = CStr(IIf(chkScanAllMailFolders.CheckState = System.Windows.Forms.CheckState.Checked, "Y", "N"))
            Program.Sys.Configuration.UseResultsEMailForm = CStr(IIf(chkUseResultsEMailForm.CheckState = System.Windows.Forms.CheckState.Checked, "Y", "N"))
            If Program.Sys.Configuration.UseOutLook = "Y" Then
                If _loadedOutlookDBNames Then
                    Program.Sys.Configuration.MailFolderNumber = CStr(cboDefaultOutlookDB.Value)
                End If
            End If

            Program.Sys.Configuration.MailSubFolders = CStr(ctlIntBoxMailSubFolders.Value)

            Program.Sys.Configuration.SourceReq = CStr(IIf(chkCFGSourceReq.CheckState = System.Windows.Forms.CheckState.Checked, "Y", "N"))
            Program.Sys.Configuration.TerritoryReq = CStr(IIf(chkCFGTerritoryReq.CheckState = System.Windows.Forms.CheckState.Checked, "Y", "N"))
            Program.Sys.Configuration.EncryptConnectionInfo = CStr(IIf(chkDBEncryptValues.CheckState = System.Windows.Forms.CheckState.Checked, "Y", "N"))
            Program.Sys.Configuration.ContinuousConnection = CStr(IIf(chkContinuous.CheckState = System.Windows.Forms.CheckState.Checked, "Y", "N"))
            Program.Sys.Configuration.UseResultsREFinMainDB = CStr(IIf(chkUseResultsREFinMainDB.CheckState = System.Windows.Forms.CheckState.Checked, "Y", "N"))
            Program.Sys.Configuration.UseBusinessLocks = CStr(IIf(chkUseBusinessLocks.CheckState = System.Windows.Forms.CheckState.Checked, "Y", "N"))

            ' Index 0 maps to "Last, First (Company)", not to "Company"; for -1 or an index above
            ' 3 no branch matches and the stored display name is unchanged.
            If Me.cboDefaultDisplayName.SelectedIndex = 1 Then
                Program.Sys.Configuration.SetDefaultDisplayName = "Company"
            ElseIf Me.cboDefaultDisplayName.SelectedIndex = 2 Then
                Program.Sys.Configuration.SetDefaultDisplayName = "Last, First"
            ElseIf Me.cboDefaultDisplayName.SelectedIndex = 0 Then
                Program.Sys.Configuration.SetDefaultDisplayName = "Last, First (Company)"
            ElseIf Me.cboDefaultDisplayName.SelectedIndex = 3 Then
                Program.Sys.Configuration.SetDefaultDisplayName = "First Last"
            End If

            Program.Sys.Configuration.WindowsAuth = CStr(IIf(chkSQLServerTrusted.CheckState = System.Windows.Forms.CheckState.Checked, "Y", "N"))
            ' The encrypt option chosen on this same save decides the stored form: database,
            ' server, user and password go through xx_crypt, the connection string through
            ' xx_cryptHigh; unchecked stores trimmed plain text.
            If chkDBEncryptValues.CheckState = System.Windows.Forms.CheckState.Checked Then
                Program.Sys.Configuration.SqlDatabase = xx_crypt(Trim(txtSQLServerDB.Text))
                Program.Sys.Configuration.SqlServer = xx_crypt(Trim(txtSQLServerName.Text))
                Program.Sys.Configuration.ConnectionString = xx_cryptHigh(Trim(txtSQLConnectionString.Text))
                Program.Sys.Configuration.SqlUsername = xx_crypt(Trim(txtDBUserID.Text))
                Program.Sys.Configuration.SqlPassword = xx_crypt(Trim(txtDBPassword.Text))
            Else
                Program.Sys.Configuration.SqlDatabase = Trim(txtSQLServerDB.Text)
                Program.Sys.Configuration.SqlServer = Trim(txtSQLServerName.Text)
                Program.Sys.Configuration.ConnectionString = Trim(txtSQLConnectionString.Text)
                Program.Sys.Configuration.SqlUsername = Trim(txtDBUserID.Text)
                Program.Sys.Configuration.SqlPassword = Trim(txtDBPassword.Text)
            End If

            Program.Sys.Configuration.UseFormHeaderInINIfile = CStr(IIf(chkUseHeaderFromConfig.CheckState = System.Windows.Forms.CheckState.Checked, "Y", "N"))

            ' Written as the numeric value of the integer box converted to text.
            Program.Sys.Configuration.UseFormHeaderBlankLines = CStr(ctlIntBlankLines.Value)

            Dim header As System.String
            ' Working on a local copy keeps txtMemoHeader.Text itself out of the
            ' GetCurrentTextLine calls.
            header = txtMemoHeader.Text
            Program.Sys.Configuration.FormHeaderLine01 = GetCurrentTextLine(header)
            Program.Sys.Configuration.FormHeaderLine02 = GetCurrentTextLine(header)
            Program.Sys.Configuration.FormHeaderLine03 = GetCurrentTextLine(header)
            Program.Sys.Configuration.FormHeaderLine04 = GetCurrentTextLine(header)
            Program.Sys.Configuration.FormHeaderLine05 = GetCurrentTextLine(header)
            Program.Sys.Configuration.FormHeaderLine06 = GetCurrentTextLine(header)
            Program.Sys.Configuration.FormHeaderLine07 = GetCurrentTextLine(header)
            Program.Sys.Configuration.FormHeaderLine08 = GetCurrentTextLine(header)
            Program.Sys.Configuration.FormHeaderLine09 = GetCurrentTextLine(header)
            Program.Sys.Configuration.FormHeaderLine10 = GetCurrentTextLine(header)
            Program.Sys.Configuration.FormHeaderLine11 = GetCurrentTextLine(header)
            Program.Sys.Configuration.FormHeaderLine12 = GetCurrentTextLine(header)
            Program.Sys.Configuration.FormHeaderLine13 = GetCurrentTextLine(header)
            Program.Sys.Configuration.FormHeaderLine14 = GetCurrentTextLine(header)
            Program.Sys.Configuration.FormHeaderLine15 = GetCurrentTextLine(header)

            Dim footer As System.String
            footer = txtMemoFooter.Text
            ' Only two footer lines are kept, filled by two successive calls in the same way as
            ' the header.
            Program.Sys.Configuration.FormFooterLine01 = GetCurrentTextLine(footer)
            Program.Sys.Configuration.FormFooterLine02 = GetCurrentTextLine(footer)

            ' Combo and text values are copied as typed, so an empty box stores an empty string.
            Program.Sys.Configuration.ProjectCodeDefault = Me.txtProjectCodeDefault.Text
            Program.Sys.Configuration.SalesOppCodeDefault = Me.txtSalesOppCodeDefault.Text
            Program.Sys.Configuration.DefaultProjectType = Me.cboProjectType.Text
            Program.Sys.Configuration.DefaultProjectStatus = Me.cboProjectStatus.Text
            Program.Sys.Configuration.DefaultProjectStage = Me.cboProjectStage.Text
            Program.Sys.Configuration.DefaultSalesOppType = Me.cboSalesOppType.Text
            Program.Sys.Configuration.DefaultSalesOppStatus = Me.cboSalesOppStatus.Text
            Program.Sys.Configuration.DefaultSalesOppStage = Me.cboSalesOppStage.Text

            Program.Sys.Configuration.OpenMultipleFormsFromRENVAREL = CStr(IIf(chkOpenMultipleForms.Checked, "Y", "N"))
            Program.Sys.Configuration.AutoGridRefresh = CStr(IIf(chkAutoRefreshRENVAREL.Checked, "Y", "N"))

            ' Written as an explicit If rather than IIf, but produces the same "Y"/"N" pair as the
            ' checkbox lines above.
            If chkUseOldPaymentScreen.Checked Then
                Program.Sys.Configuration.UseOldPaymentScreen = "Y"
            Else
                Program.Sys.Configuration.UseOldPaymentScreen = "N"
            End If

            ' Besides storing the flag, this switches ResultsAPIController immediately; the
            ' DataScreensEnabled flag is set before Enable/DisableDataScreens is called.
            If chkPreviewNewScreens.Checked Then
                Program.Sys.Configuration.PreviewNewScreens = "Y"
                ResultsAPIController.DataScreensEnabled = True
                ResultsAPIController.EnableDataScreens()
            Else
                Program.Sys.Configuration.PreviewNewScreens = "N"
                ResultsAPIController.DataScreensEnabled = False
                ResultsAPIController.DisableDataScreens()
            End If

            ' The mapping is inverted: a checked search-mode box stores "N" in
            ' AutoFillDMCwithAllRecords, an unchecked one stores "Y".
            Program.Sys.Configuration.AutoFillDMCwithAllRecords = CStr(IIf(chkStartDMCinSearchMode.CheckState = System.Windows.Forms.CheckState.Checked, "N", "Y"))


        End If
        ' From here on the assignments run whether or not FileLocationsOnly is set, so file
        ' locations are always taken from the dialog labels.
        Program.Sys.Configuration.MainDataFile = lblFileDirDataMain.Text
        Program.Sys.Configuration.RefFile = lblFileDirDataRef.Text
        Program.Sys.Configuration.ConfigFile = lblFileDirConfig.Text
        Program.Sys.Configuration.HelpFile = lblFileDirHelp.Text
        Program.Sys.Configuration.LicenseFile = lblFileDirLicense.Text
        ' The attachments folder label also supplied AttachmentsDefaultFolder in the SQL update
        ' above, so the two stores receive the same text on a full save.
        Program.Sys.Configuration.AttachmentsDirectory = lblDirAttachments.Text
        Program.Sys.Configuration.DocumentsDirectory = lblDirDocuments.Text
        Program.Sys.Configuration.ExportDirectory = lblDirExport.Text
        Program.Sys.Configuration.ReportsDirectory = lblDirReports.Text
        Program.Sys.Configuration.SplashImageFile = lblFileDirSplash.Text

        ' These path labels are hidden once their text has been copied into the configuration.
        lblFileDirDataMain.Visible = False
        lblFileDirDataRef.Visible = False
        lblFileDirConfig.Visible = False
        lblFileDirLicense.Visible = False
        lblFileDirSplash.Visible = False

        Program.Sys.Configuration.UseBelnoRen = CStr(IIf(chkUseBelnoRen.Checked, "Y", "N"))

        ' Credentials are copied only when the CCI license check passes; without it the stored
        ' user name and password stay as they were. The password goes through xx_cryptHigh, the
        ' user name does not.
        If Program.CheckIfHasLicense("CCI", False) Then
            Program.Sys.Configuration.CCUserName = txtCCUserName.Text
            Program.Sys.Configuration.CCPassword = SWUtilities.xx_cryptHigh(txtCCPassword.Text)
        End If

        ' Same pattern for the SFI license: user name and web address are stored as typed, the
        ' password through xx_cryptHigh.
        If Program.CheckIfHasLicense("SFI", False) Then
            Program.Sys.Configuration.ShareFileUserName = txtShareFileUserName.Text
            Program.Sys.Configuration.ShareFilePassword = SWUtilities.xx_cryptHigh(txtShareFilePassword.Text)
            Program.Sys.Configuration.ShareFileWebAddress = txtShareFileWebAddress.Text
        End If

        ' Payment fields are written on every save with no license check; the ticket and gateway
        ' ID go through xx_cryptHigh, the other fields are stored as typed.
        Program.Sys.Configuration.QBMSConnectionTicket = SWUtilities.xx_cryptHigh(txtIQBTicket.Text)
        Program.Sys.Configuration.QBMSAppID = txtIQBMS_AppID.Text
        Program.Sys.Configuration.QBMSAppLogin = txtIQBMS_AppLogin.Text
        Program.Sys.Configuration.GOEMTRANSACCENTER = txtIGoEM_TransacCenter.Text
        Program.Sys.Configuration.GOEMGATEWAYID = xx_cryptHigh(txtIGoEM_GatewayID.Text)
        Program.Sys.Configuration.GOEMPROCESSORID = txtIGoEM_ProcessorID.Text
        ' The processor number starts at "0"; the QB box sets "1" and the GE box, checked later,
        ' overrides to "2". Example: both boxes checked gives "2", neither gives "0".
        Program.Sys.Configuration.CCPROCESSORNO = "0"
        Program.Sys.Configuration.CCPROCESSORNO = CStr(IIf(chkICCProcessorQB.Checked, "1", Program.Sys.Configuration.CCPROCESSORNO))
        Program.Sys.Configuration.CCPROCESSORNO = CStr(IIf(chkICCProcessorGE.Checked, "2", Program.Sys.Configuration.CCPROCESSORNO))

        ' Persists every value assigned above to Program.Sys.Configuration in this one call.
        Program.Sys.SaveConfiguration(True)
    End Sub
	
    ''' <summary>
    ''' Shows a confirmation message only; this handler does not call SaveChanges.
    ''' </summary>
    Private Sub cmdApply_ClickEvent(ByVal sender As Object, ByVal e As EventArgs) Handles cmdApply.Click
        MsgBox("Changes were applied.")
    End Sub
	
End Class
