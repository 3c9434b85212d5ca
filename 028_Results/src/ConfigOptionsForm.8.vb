' Loads every option on the configuration form from the shared Sys.Configuration settings object,
' plus one query of the Results_SystemConfiguration table, into the form's checkboxes, option
' buttons, combos, text boxes and labels. Stored flags are mostly single-letter codes, mapped to
' control states by comparing against "Y" or "N", or mapped to combo indexes by position. Two
' form-level flags shape the run: FileLocationsOnly skips everything up to the file-location
' section, and DBConnectOnly skips only the e-mail template query. Some later steps read controls
' set earlier in the same routine, so the order of sections matters.
Imports CommonDBLayer
Imports ResultsBusinessLogic
Imports ResultsFramework
Imports ResultsFramework.Classes
Imports ResultsFramework.ReconcilliationStructures
Partial Friend Class ConfigOptionsForm
  Inherits Form

  Private Sub SetControls()
    Dim sSQL As String
    Dim rs As Arrayset = Nothing
    ' Cleared at the start of every load, before any control is touched.
    _skipDueToReset = False

    If FileLocationsOnly = False Then
      'data File options
      ctlIntBoxSWMaxRows.Value = Val(Sys.Configuration.SWMaxRows)
      ' Two mapping styles are used throughout: settings tested with = "N" are checked for any
      ' value except "N", including empty, while settings tested with = "Y" are unchecked for
      ' anything except "Y".
      chkCalendarAllowMultiple.CheckState = IIf(Sys.Configuration.CalendarAllowMultiple = "N", CheckState.Unchecked, CheckState.Checked)
      chkUpdateCalendarAfterActivitySave.Checked = (Sys.Configuration.UpdateCalendarAfterActivitySave = "Y")
      opRapidEntryTree.Checked = (Sys.Configuration.RapidDefaultTree = "Y")
      ' Exactly one of the tree/grid options ends up selected, because the two tests are
      ' complements.
      opRapidEntryGrid.Checked = (Sys.Configuration.RapidDefaultTree <> "Y")
      ' The stored letter is upper-cased first, so "c" selects Contains; a value other than N, C
      ' or A leaves all three options unselected.
      optWSNone.Checked = (Sys.Configuration.LastRapidAddSearchOption.ToUpper = "N")
      optWSContains.Checked = (Sys.Configuration.LastRapidAddSearchOption.ToUpper = "C")
      optWSAllWords.Checked = (Sys.Configuration.LastRapidAddSearchOption.ToUpper = "A")
      chkDefaultAssignedTo.CheckState = IIf(Sys.Configuration.DefaultAssignedTo = "N", CheckState.Unchecked, CheckState.Checked)
      chkAddActivityForEmail.CheckState = IIf(Sys.Configuration.AddActivityForEmail = "N", CheckState.Unchecked, CheckState.Checked)
      chkDoNotValidateForeignZip.CheckState = IIf(Sys.Configuration.DoNotValidateForeignZip = "N", CheckState.Unchecked, CheckState.Checked)
      chkReportZipNotInLookup.CheckState = IIf(Sys.Configuration.ReportZipNotInLookup = "N", CheckState.Unchecked, CheckState.Checked)
      txtURLForWebSearch.Text = Sys.Configuration.URLForWebSearch
      txtURLForFavoriteWebsite.Text = Sys.Configuration.URLForFavoriteWebsite
      ' Inverted mapping: the box is checked unless the setting is "Y".
      chkStartDMCinSearchMode.CheckState = IIf(Sys.Configuration.AutoFillDMCwithAllRecords <> "Y", CheckState.Checked, CheckState.Unchecked)
      chkAutoRefreshRENVAREL.Checked = (Sys.Configuration.AutoGridRefresh = "Y")
      ' Each lookup combo is positioned by passing a list key and the stored value to GetListIndex
      ' and selecting the row with that list index; the same pattern repeats for the finance terms
      ' and the project and sales-opportunity combos.
      cboActivityType.SelectedRow = cboActivityType.Rows.GetRowWithListIndex(GetListIndex("TYPE", Sys.Configuration.ActivityType))
      cboActivityTaskType.SelectedRow = cboActivityTaskType.Rows.GetRowWithListIndex(GetListIndex("TASK", Sys.Configuration.ActivityTaskType))
      cboDefaultEMailIn.SelectedRow = cboDefaultEMailIn.Rows.GetRowWithListIndex(GetListIndex("EMAILIN", Sys.Configuration.DefaultEMailIn))
      cboDefaultEMailOut.SelectedRow = cboDefaultEMailOut.Rows.GetRowWithListIndex(GetListIndex("EMAILOUT", Sys.Configuration.DefaultEMailOut))
      cboDefaultLetterOut.SelectedRow = cboDefaultLetterOut.Rows.GetRowWithListIndex(GetListIndex("LETTEROUT", Sys.Configuration.DefaultLetterOut))

      chkActivityCheckForConflicts.CheckState = IIf(Sys.Configuration.ActivityCheckForConflicts = "N", CheckState.Unchecked, CheckState.Checked)
      chkActivityAllowConflicts.CheckState = IIf(Sys.Configuration.ActivityAllowConflicts = "N", CheckState.Unchecked, CheckState.Checked)

      cboStartTime.Text = Sys.Configuration.CalendarDayStartTime
      ' Val then Trim yields the numeric text, so a stored "30" shows as "30 minutes" and a
      ' non-numeric value as "0 minutes".
      cboCalendarTimeSlotDuration.Text = Trim(Val(Sys.Configuration.CalendarTimeSlotDuration)) & " minutes"
      ' The stored tab number is 1-based and the combo index is 0-based, so a stored 3 selects
      ' index 2. The upper limit is 15 when isDORLEDEX is set and 19 otherwise. Anything outside the
      ' range falls back to the first tab.
      If NumericCheck(Sys.Configuration.DefaultContactTab) >= 1 AndAlso NumericCheck(Sys.Configuration.DefaultContactTab) <= IIf(isDORLEDEX, 15, 19) Then
        cboDefaultContactTab.SelectedIndex = NumericCheck(Sys.Configuration.DefaultContactTab) - 1
      Else
        cboDefaultContactTab.SelectedIndex = 0
      End If
      ' Stored code to index: N is 0, B is 1, P is 2; any other value falls back to index 1, the
      ' same as B.
      Select Case Sys.Configuration.UseAsDefaultContactScreen
        Case "N"
          cboDefaultContactScreen.SelectedIndex = 0
        Case "B"
          cboDefaultContactScreen.SelectedIndex = 1
        Case "P"
          cboDefaultContactScreen.SelectedIndex = 2
        Case Else
          cboDefaultContactScreen.SelectedIndex = 1
      End Select
      ' Same 1-based to 0-based shift as the contact tab, with eight tabs: a stored 8 selects
      ' index 7, while 0, 9 or non-numeric text selects index 0.
      If NumericCheck(Sys.Configuration.DefaultActivityTab) >= 1 AndAlso NumericCheck(Sys.Configuration.DefaultActivityTab) <= 8 Then
        cboDefaultActivityTab.SelectedIndex = NumericCheck(Sys.Configuration.DefaultActivityTab) - 1
      Else
        cboDefaultActivityTab.SelectedIndex = 0
      End If
      cboFinanceTerms.SelectedRow = cboFinanceTerms.Rows.GetRowWithListIndex(GetListIndex("TAX", Sys.Configuration.FinanceTerm))
      txtCreditLimit.Value = Sys.Configuration.FinanceCreditLimit
      txtDefaultTax.Value = Sys.Configuration.FinanceTax
      chkWarnOfSuspiciousDate.CheckState = IIf(Sys.Configuration.WarnOfSuspiciousDate = "N", CheckState.Unchecked, CheckState.Checked)
      chkPromptBeforeExit.CheckState = IIf(Sys.Configuration.PromptBeforeExit = "N", CheckState.Unchecked, CheckState.Checked)
      chkMinimizeRibbon.CheckState = IIf(Sys.Configuration.MinimizeRibbon = "N", CheckState.Unchecked, CheckState.Checked)
      txtDefaultTSAllDayDuration.Value = Sys.Configuration.TimeSheetAllDayDuration
      txtDefaultTSStartTime.Text = Sys.Configuration.TimeSheetDefaultStartTime

      ' The stored value is used directly as the combo index, with no range check.
      cboEmailNotification.SelectedIndex = CInt(Sys.Configuration.ActivityOtherUserMail)

      'Email stuff
      If DBConnectOnly = False Then
        sSQL = "SELECT InvoiceEmailSubject, InvoiceEmailBody, QuoteEmailSubject, QuoteEmailBody, " _
             & "SalesOrderEMailSubject, SalesOrderEmailBody, PurchaseOrderEMailSubject, PurchaseOrderEMailBody, " _
             & "ServiceOrderEMailSubject, ServiceOrderEMailBody " _
             & " FROM Results_SystemConfiguration"
        ' From here to the end of the routine, a runtime error on any line moves on to the next
        ' statement instead of leaving the routine; the later sections rely on this. An error
        ' while the e-mail settings load is reported.
        On Error Resume Next
        ' The query result is read into rs; only the first row's invoice, quote and service-order
        ' subject and body columns are copied into text boxes.
        CommonDB.OpenArraySet(sSQL, rs)
        If rs.IsEmptySet = False Then
          txtInvoiceEmailSubject.Text = rs.Fields("InvoiceEmailSubject").Value
          txtInvoiceEmailBody.Text = rs.Fields("InvoiceEmailBody").Value
          txtQuoteEmailSubject.Text = rs.Fields("QuoteEmailSubject").Value
          txtQuoteEmailBody.Text = rs.Fields("QuoteEmailBody").Value
          txtServiceOrderEmailSubject.Text = rs.Fields("ServiceOrderEmailSubject").Value
          txtServiceOrderEmailBody.Text = rs.Fields("ServiceOrderEmailBody").Value
        End If
        ' Err holds the most recent error raised anywhere in this block, so several failures
        ' produce a single message describing the last one.
        If Err.Number <> 0 Then MsgBox("The e-mail settings could not be fully loaded: " & Err.Description, MsgBoxStyle.Exclamation)
      End If

      'Miscellaneous Options
      chkStartupCal.CheckState = CheckState.Unchecked
      ' All startup choices are reset first so that only the one matching the first character of
      ' the stored code stays selected; an unknown or empty first character selects None.
      optStartupProject.Checked = False
      optStartupContact.Checked = False
      optStartupContactSearch.Checked = False
      optStartupNone.Checked = False
      optStartupToDoBoard.Checked = False
      Select Case Strings.Left(Sys.Configuration.CalendarIsAutoStartDaily, 1)
        Case "Y"
          chkStartupCal.CheckState = CheckState.Checked
        Case "C"
          optStartupContact.Checked = True
        Case "S"
          optStartupContactSearch.Checked = True
        Case "P"
          optStartupProject.Checked = True
        Case "T"
          optStartupToDoBoard.Checked = True
        Case Else
          optStartupNone.Checked = True
      End Select

      ' CalendarIsAutoStartDaily is a positional flag string: character 1 picks the startup
      ' screen, character 2 "C" also checks the calendar, character 3 not "N" checks the dashboard
      ' or home page, and character 4 "D" checks the dashboard. For "CCND", Contact is selected,
      ' the calendar is checked, character 3 adds nothing and the dashboard is checked.
      If Mid(Sys.Configuration.CalendarIsAutoStartDaily, 2, 1) = "C" Then chkStartupCal.CheckState = CheckState.Checked
      ' start up to Home page/legacy home page
      If Mid(Sys.Configuration.CalendarIsAutoStartDaily, 3, 1) <> "N" Then
        ' Whether the home-page flag checks the dashboard or the home page box depends on
        ' PreviewNewScreens.
        If Sys.Configuration.PreviewNewScreens = "Y" Then
          chkStartupDashboard.CheckState = CheckState.Checked
        Else
          chkStartupHomePage.CheckState = CheckState.Checked
        End If
      End If
      If Mid(Sys.Configuration.CalendarIsAutoStartDaily, 4, 1) = "D" Then chkStartupDashboard.CheckState = CheckState.Checked


      ' Only "Y" selects Load All; any other value, including empty, selects Pending.
      If Sys.Configuration.ActivityLoadAll = "Y" Then
        optLoadAll.Checked = True
      Else
        optLoadPending.Checked = True
      End If

      ' Exact, case-sensitive text matches pick indexes 1 to 3; anything else, including empty,
      ' selects index 0.
      If Sys.Configuration.SetDefaultDisplayName = "Company" Then
        cboDefaultDisplayName.SelectedIndex = 1
      Else
        If Sys.Configuration.SetDefaultDisplayName = "Last, First" Then
          cboDefaultDisplayName.SelectedIndex = 2
        Else
          If Sys.Configuration.SetDefaultDisplayName = "First Last" Then
            cboDefaultDisplayName.SelectedIndex = 3
          Else
            cboDefaultDisplayName.SelectedIndex = 0
          End If
        End If
      End If
      'These probably need to be in the form loader..
      'database screen
      cboDBTypeName.SelectedIndex = 0
      ' This box must be set before the If below, because that branch reads the checkbox rather
      ' than the setting to decide whether the connection values go through xx_uncrypt and
      ' xx_uncryptHigh.
      chkDBEncryptValues.CheckState = IIf(Sys.Configuration.EncryptConnectionInfo = "Y", CheckState.Checked, CheckState.Unchecked)
      chkContinuous.CheckState = IIf(Sys.Configuration.ContinuousConnection = "Y", CheckState.Checked, CheckState.Unchecked)
      chkUseResultsREFinMainDB.CheckState = IIf(Sys.Configuration.UseResultsREFinMainDB = "Y", CheckState.Checked, CheckState.Unchecked)
      chkUseBusinessLocks.CheckState = IIf(Sys.Configuration.UseBusinessLocks = "Y", CheckState.Checked, CheckState.Unchecked)
      chkSQLServerTrusted.CheckState = IIf(Sys.Configuration.WindowsAuth = "Y", CheckState.Checked, CheckState.Unchecked)
      ' The provider text is fixed and does not come from the configuration.
      txtDBProvider.Text = "SQLOLEDB"
      If chkDBEncryptValues.CheckState = CheckState.Checked Then
        txtSQLServerDB.Text = xx_uncrypt(Sys.Configuration.SqlDatabase)
        txtSQLServerName.Text = xx_uncrypt(Sys.Configuration.SqlServer)
        txtSQLConnectionString.Text = xx_uncryptHigh(Sys.Configuration.ConnectionString, False)
        txtDBUserID.Text = xx_uncrypt(Sys.Configuration.SqlUsername)
        txtDBPassword.Text = xx_uncrypt(Sys.Configuration.SqlPassword)
      Else
        txtSQLServerDB.Text = Sys.Configuration.SqlDatabase
        txtSQLServerName.Text = Sys.Configuration.SqlServer
        txtSQLConnectionString.Text = Sys.Configuration.ConnectionString
        txtDBUserID.Text = Sys.Configuration.SqlUsername
        txtDBPassword.Text = Sys.Configuration.SqlPassword
      End If

      ' Called only after all connection fields above are filled, and only when FileLocationsOnly
      ' is False.
      SetSQL()

    End If

    'file locations
    lblFileDirDataMain.Text = Sys.Configuration.MainDataFile
    lblFileDirDataRef.Text = Sys.Configuration.RefFile
    lblFileDirConfig.Text = Sys.Configuration.ConfigFile
    lblFileDirHelp.Text = Sys.Configuration.HelpFile
    lblFileDirLicense.Text = Sys.Configuration.LicenseFile
    lblDirAttachments.Text = Sys.Configuration.AttachmentsDirectory
    lblDirDocuments.Text = Sys.Configuration.DocumentsDirectory
    lblDirExport.Text = Sys.Configuration.ExportDirectory
    lblDirReports.Text = Sys.Configuration.ReportsDirectory
    lblFileDirSplash.Text = Sys.Configuration.SplashImageFile
    lblFileDirINI.Text = Sys.INIPath
    lblDirData.Text = Sys.Configuration.DataDirectory

    'email options
    chkMaxAtStartup.CheckState = IIf(Sys.Configuration.MaxAtStartup = "Y", CheckState.Checked, CheckState.Unchecked)
    chkLogonUI.CheckState = IIf(Sys.Configuration.MailLogonUI = "Y", CheckState.Checked, CheckState.Unchecked)
    chkDisableEMail.CheckState = IIf(Sys.Configuration.DisableEMail = "Y", CheckState.Checked, CheckState.Unchecked)
    ctlIntBoxMailSubFolders.Value = Sys.Configuration.MailSubFolders
    ' Both Outlook boxes can never be checked together: the 64 setting takes precedence, so
    ' UseOutLook = "Y" with UseOutLook64 = "Y" checks only the 64 box.
    chkUseOutlook.Checked = ((Sys.Configuration.UseOutLook = "Y") And (Sys.Configuration.UseOutLook64 <> "Y"))
    chkUseOutlook64.Checked = (Sys.Configuration.UseOutLook64 = "Y")
    chkUseResultsEMailForm.Checked = (Sys.Configuration.UseResultsEMailForm = "Y")
    chkScanAllMailFolders.CheckState = IIf(Sys.Configuration.ScanAllMailFolders = "Y", CheckState.Checked, CheckState.Unchecked)
    ' The frames are enabled from the stored settings, not from the checkboxes just set; the
    ' internal-defaults frame needs both UseOutLook and UseResultsEMailForm to be "Y".
    frmOutlookDefaults.Enabled = Sys.Configuration.UseOutLook = "Y"
    frmInternalDefaults.Enabled = (Sys.Configuration.UseOutLook = "Y") And (Sys.Configuration.UseResultsEMailForm = "Y")

    'Header form options
    chkCFGSourceReq.CheckState = IIf(Sys.Configuration.SourceReq = "Y", CheckState.Checked, CheckState.Unchecked)
    chkCFGTerritoryReq.CheckState = IIf(Sys.Configuration.TerritoryReq = "Y", CheckState.Checked, CheckState.Unchecked)
    chkUseHeaderFromConfig.CheckState = IIf(Sys.Configuration.UseFormHeaderInINIfile = "Y", CheckState.Checked, CheckState.Unchecked)
    ctlIntBlankLines.Value = Val(Sys.Configuration.UseFormHeaderBlankLines)
    ' The fifteen stored header lines are joined with fourteen line breaks, so blank lines keep
    ' their position in the memo; the footer joins two lines the same way.
    txtMemoHeader.Text = Sys.Configuration.FormHeaderLine01 & vbNewLine & Sys.Configuration.FormHeaderLine02 _
                      & vbNewLine & Sys.Configuration.FormHeaderLine03 & vbNewLine & Sys.Configuration.FormHeaderLine04 _
                      & vbNewLine & Sys.Configuration.FormHeaderLine05 & vbNewLine & Sys.Configuration.FormHeaderLine06 _
                      & vbNewLine & Sys.Configuration.FormHeaderLine07 & vbNewLine & Sys.Configuration.FormHeaderLine08 _
                      & vbNewLine & Sys.Configuration.FormHeaderLine09 & vbNewLine & Sys.Configuration.FormHeaderLine10 _
                      & vbNewLine & Sys.Configuration.FormHeaderLine11 & vbNewLine & Sys.Configuration.FormHeaderLine12 _
                      & vbNewLine & Sys.Configuration.FormHeaderLine13 & vbNewLine & Sys.Configuration.FormHeaderLine14 _
                      & vbNewLine & Sys.Configuration.FormHeaderLine15
    txtMemoFooter.Text = Sys.Configuration.FormFooterLine01 & vbNewLine & Sys.Configuration.FormFooterLine02
    txtProjectCodeDefault.Text = Sys.Configuration.ProjectCodeDefault
    txtSalesOppCodeDefault.Text = Sys.Configuration.SalesOppCodeDefault
    cboProjectType.SelectedRow = cboProjectType.Rows.GetRowWithListIndex(GetListIndex("ProjectType", Sys.Configuration.DefaultProjectType))
    cboProjectStatus.SelectedRow = cboProjectStatus.Rows.GetRowWithListIndex(GetListIndex("ProjectStatus", Sys.Configuration.DefaultProjectStatus))
    cboProjectStage.SelectedRow = cboProjectStage.Rows.GetRowWithListIndex(GetListIndex("ProjectStage", Sys.Configuration.DefaultProjectStage))
    cboSalesOppType.SelectedRow = cboSalesOppType.Rows.GetRowWithListIndex(GetListIndex("SalesOppType", Sys.Configuration.DefaultSalesOppType))
    cboSalesOppStatus.SelectedRow = cboSalesOppStatus.Rows.GetRowWithListIndex(GetListIndex("SalesOppStatus", Sys.Configuration.DefaultSalesOppStatus))
    cboSalesOppStage.SelectedRow = cboSalesOppStage.Rows.GetRowWithListIndex(GetListIndex("SalesOppStage", Sys.Configuration.DefaultSalesOppStage))

    ' Set multiple open forms in RENVAREL
    chkOpenMultipleForms.Checked = (Sys.Configuration.OpenMultipleFormsFromRENVAREL = "Y")

    ' Set old Payment screen checkbox
    chkUseOldPaymentScreen.Checked = (Sys.Configuration.UseOldPaymentScreen = "Y")

    ' Set preview new screens checkbox
    chkPreviewNewScreens.Checked = (Sys.Configuration.PreviewNewScreens = "Y")

    ' Runs after the RENVAREL, payment-screen and preview checkboxes above are set.
    UpdateRENVARELOptions()

    'sig tab
    htmSig.BackColor = Color.LightBlue
    ' The signature editor is initialised with empty content, then given its border and no ruler.
    EmailSupport.InitializePinHTMLEditor(htmSig, "", "", 0, False)
    htmSig.Ruler = False
    htmSig.BorderStyle = BorderStyle.FixedSingle
    ' The loader timer is started last in this section with a 500 ms interval; its tick handling
    ' lives elsewhere in the class.
    tmrLoader.Interval = 500
    tmrLoader.Enabled = True

    '25707
    chkDfltEditActivity.Checked = (Sys.Configuration.EmailDfltEditActivityYN = "Y")
    chkDfltSaveAsDocument.Checked = (Sys.Configuration.EmailDfltSaveAsDocumentYN = "Y")
    chkDfltAddActivityAfterSend.Checked = (Sys.Configuration.EmailDfltAddActivityYN = "Y")
    chkDfltActivityPerContact.Checked = (Sys.Configuration.EmailDfltActivityPerContactYN = "Y")
    chkDfltReadRecip.Checked = (Sys.Configuration.EmailDfltReadRecipYN = "Y")
    chkDfltDeliveryRecip.Checked = (Sys.Configuration.EmailDfltDeliveryRecipYN = "Y")
    chkEmailMergeAsPlainText.Checked = (Sys.Configuration.EmailMergeAsPlainYN = "Y")

    ' The comparison ignores case; a value other than "PLAIN" or "HTML" leaves both options
    ' unselected.
    optEMailPlain.Checked = (UCase(Sys.Configuration.EmailHTMLOrPlain) = "PLAIN")
    optEMailHTML.Checked = (UCase(Sys.Configuration.EmailHTMLOrPlain) = "HTML")
    chkEmailSigUse.Checked = (UCase(Sys.Configuration.EmailUseSigFileYN) = "Y")
    txtEmailSigFile_0.Text = Sys.Configuration.EmailSigFilePlain
    txtEmailSigFile_1.Text = Sys.Configuration.EmailSigFileHTML
    ' Sizes the signature box to leave equal margins on both sides of its frame: a frame width of
    ' 600 with a left of 12 gives a width of 576.
    txtSig.Width = frmEMail2.Width - txtSig.Left * 2

    ' The HTML signature-file box is placed at exactly the same position and size as the plain
    ' one, so the two overlap.
    txtEmailSigFile_1.Left = txtEmailSigFile_0.Left
    txtEmailSigFile_1.Width = txtEmailSigFile_0.Width
    txtEmailSigFile_1.Top = txtEmailSigFile_0.Top

    chkUseBelnoRen.Checked = (UCase(Sys.Configuration.UseBelnoRen) = "Y")

    'Sync Services tab
    If CheckIfHasLicense("CCI", False) Then
      txtCCUserName.Text = ConstContact.CC_GetUserName()
      txtCCPassword.Text = ConstContact.CC_GetPassword()
    End If
    If CheckIfHasLicense("SFI", False) Then
      txtShareFileUserName.Text = ConstContact.ShareFile_GetUserName()
      txtShareFilePassword.Text = ConstContact.ShareFile_GetPassword()
      txtShareFileWebAddress.Text = ConstContact.ShareFile_GetWebAddress()
    End If


    'Integration Stuff
    txtIQBTicket.Text = xx_uncryptHigh(Sys.Configuration.QBMSConnectionTicket, False)
    txtIQBMS_AppID.Text = Sys.Configuration.QBMSAppID
    txtIQBMS_AppLogin.Text = Sys.Configuration.QBMSAppLogin

    txtIGoEM_TransacCenter.Text = Sys.Configuration.GOEMTRANSACCENTER
    txtIGoEM_GatewayID.Text = xx_uncryptHigh(Sys.Configuration.GOEMGATEWAYID, False)
    txtIGoEM_ProcessorID.Text = Sys.Configuration.GOEMPROCESSORID
    ' The processor number picks one checkbox: 1 checks the first, 2 the second, and any other
    ' value, including non-numeric text read as 0, checks neither.
    chkICCProcessorQB.Checked = Val(Sys.Configuration.CCPROCESSORNO) = 1
    chkICCProcessorGE.Checked = Val(Sys.Configuration.CCPROCESSORNO) = 2

  End Sub

End Class
