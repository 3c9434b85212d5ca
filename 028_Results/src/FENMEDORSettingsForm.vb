' Settings window for the FENMEDORMaster integration: it loads the stored global configuration
' into the controls, tracks edits, and saves only after the credentials pass a check on a
' background thread. It also mirrors synchronization state pushed through IntegrationMeta events.
' Load subscribes the three handlers held in the public delegate fields and registers the form in
' ResultsAPIController.settingsForm as the single open instance. Closing unsubscribes those same
' delegate instances and clears the registration. Sync events may arrive from another thread, so
' each handler marshals onto the UI thread with BeginInvoke, while credential results come back
' through Invoke.
Imports LorraTia.Results.Framework
Imports LorraTia.Results.Framework.Integrations.FENMEDORMaster

Public Class FENMEDORSettingsForm

    Private unsavedChanges As Boolean
    ''' <summary>
    ''' Configuration as last loaded or saved. The override date and the notification-method prompt
    ''' write into it before any save, and SaveConfigurationChanges carries lastUpdate (when the
    ''' picker is hidden) and useWindowsNotifications forward from it.
    ''' </summary>
    Private currentConfig As FENMEDORGlobalConfiguration
    ''' <summary>
    ''' Becomes True only at the end of a full Load. It keeps the notification prompt from appearing
    ''' while Load fills the checkbox. It also stops a duplicate instance, which closes itself
    ''' inside Load without subscribing, from unsubscribing and clearing settingsForm out from under
    ''' the first instance.
    ''' </summary>
    Private initialized As Boolean = False
    ''' <summary>
    ''' The delegates are created once and kept so that the exact instances passed to
    ''' subscribeToEvent in Load can be handed back to unsubscribeFromEvent on close.
    ''' </summary>
    Public startEventAddress As IntegrationMeta.IntegrationSubscriptionEvent = AddressOf HandleSyncStarted
    Public endEventAddress As IntegrationMeta.IntegrationSubscriptionEvent = AddressOf HandleSyncFinished
    Public progressEventAddress As IntegrationMeta.IntegrationSubscriptionEvent = AddressOf HandleProgressMade

    Private Delegate Sub LoginCallback(good As Boolean)

    ''' <summary>
    ''' Runs QuickBaseClient.CheckCredentials on a worker thread so the window stays responsive. The
    ''' worker then delivers the result to the UI thread through Invoke, which blocks it until the
    ''' callback returns. If the check throws, the callback receives False. An exception raised by
    ''' the callback itself also reaches the Catch and produces a second call with False. If that
    ''' Invoke fails too, for example because the form is gone, the error is swallowed.
    ''' </summary>
    Private Sub Login(username As String, password As String, cb As LoginCallback)
        Dim worker As New Threading.Thread(
        Sub()
            Try
                Invoke(cb, QuickBaseClient.CheckCredentials(username, password))
            Catch ex As Exception
                Try
                    Invoke(cb, False)
                Catch
                End Try
            End Try
        End Sub)
        ' A background thread does not keep the process alive if the application exits while a
        ' check is pending.
        worker.IsBackground = True
        worker.Start()
    End Sub

    ''' <summary>
    ''' Builds a fresh configuration from the controls, stores it under the "FENMEDORMaster" key,
    ''' and makes it the new currentConfig. Both callers reach it only after a successful credential
    ''' check. The callers are the non-silent save path and the Check Credentials button.
    ''' </summary>
    Private Sub SaveConfigurationChanges()
        Dim newConfig As New FENMEDORGlobalConfiguration
        With newConfig
            .refreshInterval = Convert.ToInt32(NumberRefreshInterval.Value)
            .refreshOnLogin = CheckBoxSyncOnLogin.Checked
            .username = TextBoxUsername.Text
            .password = TextBoxPassword.Text
            .enabled = CheckBoxEnableIntegration.Checked
            .notifyOfOrphans = CheckBoxNotifyOfOrphans.Checked
            ' The picker counts only while an override is in progress, meaning it is visible.
            ' Otherwise the date stored in currentConfig is kept. IIf returns Object, so CDate
            ' turns the chosen value back into a Date.
            .lastUpdate = CDate(IIf(DateTimePickerLastUpdateOverride.Visible, DateTimePickerLastUpdateOverride.Value, currentConfig.lastUpdate))
            ' No control holds this setting; it is copied so the choice made in the notification
            ' prompt survives the save.
            .useWindowsNotifications = currentConfig.useWindowsNotifications
        End With
        IntegrationMeta.setGlobalConfiguration("FENMEDORMaster", newConfig)
        currentConfig = newConfig
        MessageBox.Show("All changes have been saved.", "Changes Saved", MessageBoxButtons.OK, MessageBoxIcon.Information)
        ' currentConfig has already been replaced at this point, so the label is rebuilt from the
        ' saved date.
        UpdateOverrideDateText()
        unsetUnsavedChanges()
        UpdateOrphansButton()
        DateTimePickerLastUpdateOverride.Visible = False
        ' This re-enables the Save button after a successful check; a failed check re-enables it
        ' in CheckLoginAndSaveChanges.
        ButtonSaveChanges.Enabled = True
    End Sub

    ''' <summary>
    ''' Disabling Sync Now prevents a sync from running with settings that have not been saved yet.
    ''' </summary>
    Private Sub setUnsavedChanges()
        unsavedChanges = True
        ButtonSyncNow.Enabled = False
        ButtonSaveChanges.Visible = True
    End Sub

    ''' <summary>
    ''' Sync Now comes back only when integration is enabled; with integration off it stays
    ''' disabled.
    ''' </summary>
    Private Sub unsetUnsavedChanges()
        unsavedChanges = False
        ButtonSaveChanges.Visible = False
        If CheckBoxEnableIntegration.Checked Then
            ButtonSyncNow.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Only the form's top-level controls are visited; controls inside containers follow their
    ''' parent's Enabled state. The progress bar and its label are skipped by name so progress stays
    ''' readable while everything else is locked during a sync.
    ''' </summary>
    Private Sub disableAll()
        For Each c As Control In Controls
            Dim allowDisable = True
            If TypeOf c Is ProgressBar Then
                If c.Name = "ProgressSync" Then
                    allowDisable = False
                End If
            ElseIf TypeOf c Is Label Then
                If c.Name = "LabelProgress" Then
                    allowDisable = False
                End If
            End If
            If allowDisable Then
                c.Enabled = False
            End If
        Next
    End Sub

    ''' <summary>
    ''' Every top-level control is enabled without exception; earlier Enabled states, such as those
    ''' set when integration is off, are not restored.
    ''' </summary>
    Private Sub enableAll()
        For Each c As Control In Controls
            c.Enabled = True
        Next
    End Sub

    Private Sub UpdateOrphansButton()
        ' Orphans are ordered-product rows whose contactid is NULL or 0. Because And evaluates
        ' both operands, isStable(False) is called even when the count is zero.
        If DatabaseHelper.ReadScalar("SELECT COUNT(*) FROM results_fenmedor_productsordered where contactid IS NULL OR contactid = 0", Nothing) > 0 And FENMEDORIntegration.isStable(False) Then
            ButtonResolveConflicts.Visible = True
        Else
            ButtonResolveConflicts.Visible = False
        End If
    End Sub

    Private Sub ButtonSaveChanges_Click(sender As Object, e As EventArgs) Handles ButtonSaveChanges.Click
        CheckLoginAndSaveChanges()
    End Sub

    ''' <summary>
    ''' In silent mode, used by Load and by the revert button, no message is shown and nothing is
    ''' saved. A good result only re-enables Sync Now, and only when integration is enabled, no sync
    ''' is running and the integration is stable. In either mode a bad result disables Sync Now and
    ''' re-enables Save.
    ''' </summary>
    Private Sub CheckLoginAndSaveChanges(Optional silent As Boolean = False)
        If Not silent Then
            ' Disabled during the check so a second click cannot start a parallel check and save.
            ButtonSaveChanges.Enabled = False
        End If
        Login(TextBoxUsername.Text, TextBoxPassword.Text, Sub(good)
                                                              If Not good Then
                                                                  If Not silent Then
                                                                      MessageBox.Show(Me, "The username and/or password that you entered are incorrect.", "Invalid Credentials", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                                                  End If
                                                                  ButtonSyncNow.Enabled = False
                                                                  ButtonSaveChanges.Enabled = True
                                                              Else
                                                                  If Not silent Then
                                                                      SaveConfigurationChanges()
                                                                  Else
                                                                      If CheckBoxEnableIntegration.Checked And Not ResultsAPIController.fenmedorSyncInProgress And FENMEDORIntegration.isStable(False) Then
                                                                          ButtonSyncNow.Enabled = True
                                                                      End If
                                                                  End If
                                                              End If
                                                          End Sub)
    End Sub

    Private Sub ButtonSyncNow_Click(sender As Object, e As EventArgs) Handles ButtonSyncNow.Click
        If String.IsNullOrWhiteSpace(TextBoxUsername.Text) Or String.IsNullOrWhiteSpace(TextBoxPassword.Text) Then
            MessageBox.Show("You must enter a username and password before synchronizing.", "Credentials Required", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Else
            Try
                ' The request is asynchronous; SynchronizationCallback refreshes the label and
                ' orphans button once it completes. The Catch covers only exceptions thrown while
                ' raising the event.
                IntegrationMeta.raiseAsyncEvent("updaterecords", "FENMEDORMaster", Nothing, AddressOf SynchronizationCallback)
            Catch ex As Exception
                MessageBox.Show("The synchronization failed. This is likely due to an incorrect username or password.", "Sync Failed", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Any change marks the settings unsaved, which disables Sync Now. The dependent options are
    ''' usable only while integration is enabled.
    ''' </summary>
    Private Sub CheckBoxEnableIntegration_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxEnableIntegration.CheckedChanged
        setUnsavedChanges()
        If CheckBoxEnableIntegration.Checked Then
            CheckBoxSyncOnLogin.Enabled = True
            CheckBoxNotifyOfOrphans.Enabled = True
            NumberRefreshInterval.Enabled = True
        Else
            CheckBoxSyncOnLogin.Enabled = False
            CheckBoxNotifyOfOrphans.Enabled = False
            NumberRefreshInterval.Enabled = False
        End If
    End Sub

    Private Sub CheckBoxSyncOnLogin_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxSyncOnLogin.CheckedChanged
        setUnsavedChanges()
    End Sub

    Private Sub NumberRefreshInterval_ValueChanged(sender As Object, e As EventArgs) Handles NumberRefreshInterval.ValueChanged
        setUnsavedChanges()
    End Sub

    Private Sub TextBoxUsername_TextChanged(sender As Object, e As EventArgs) Handles TextBoxUsername.TextChanged
        setUnsavedChanges()
        ' A non-blank username turns integration on, which raises CheckedChanged and enables the
        ' dependent controls. During Load, a stored username with enabled = False checks the box
        ' here, and the later assignment of config.enabled unchecks it again.
        If Not CheckBoxEnableIntegration.Checked And Not String.IsNullOrWhiteSpace(TextBoxUsername.Text) Then
            CheckBoxEnableIntegration.Checked = True
        End If
    End Sub

    Private Sub TextBoxPassword_TextChanged(sender As Object, e As EventArgs) Handles TextBoxPassword.TextChanged
        setUnsavedChanges()
        ' This handler tests the username box, not the password box, so a password edit enables
        ' integration only when a username is already present.
        If Not CheckBoxEnableIntegration.Checked And Not String.IsNullOrWhiteSpace(TextBoxUsername.Text) Then
            CheckBoxEnableIntegration.Checked = True
        End If
    End Sub

    Private Sub ButtonResolveConflicts_Click(sender As Object, e As EventArgs) Handles ButtonResolveConflicts.Click
        Dim resolutionForm As New FENMEDOROrphanResolutionForm()
        ' ShowDialog blocks until the resolution form closes, so the orphan count is rechecked
        ' after conflicts may have been resolved.
        resolutionForm.ShowDialog()
        UpdateOrphansButton()
    End Sub

    ''' <summary>
    ''' Starts an override: the picker opens at the current last-update date, and Sync Now and
    ''' Resolve are hidden until the Confirm link is clicked.
    ''' </summary>
    Private Sub LinkLabelOverrideLastImport_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabelOverrideLastImport.LinkClicked
        DateTimePickerLastUpdateOverride.Visible = True
        DateTimePickerLastUpdateOverride.Value = currentConfig.lastUpdate
        ButtonSyncNow.Visible = False
        ButtonResolveConflicts.Visible = False
        LinkConfirm.Visible = True
    End Sub

    ''' <summary>
    ''' Despite its name, this handler runs on CloseUp, when the drop-down calendar closes. It
    ''' writes into currentConfig immediately so the label previews the chosen date before anything
    ''' is saved.
    ''' </summary>
    Private Sub DateTimePickerLastUpdateOverride_ValueChanged(sender As Object, e As EventArgs) Handles DateTimePickerLastUpdateOverride.CloseUp
        currentConfig.lastUpdate = DateTimePickerLastUpdateOverride.Value
        UpdateOverrideDateText()
        setUnsavedChanges()
    End Sub

    ''' <summary>
    ''' Example: a lastUpdate of yesterday at 14:05 gives "Last Synchronization: Yesterday at 02:05
    ''' PM". Unlike Load, there is no "Never" branch for very old dates.
    ''' </summary>
    Private Sub UpdateOverrideDateText()
        ' Calendar dates are compared, so a date from an earlier year shows as a full date.
        If currentConfig.lastUpdate.Date = Date.Today Then
            LabelLastSynch.Text = "Last Synchronization: Today at " + currentConfig.lastUpdate.ToString("hh:mm tt")
        ElseIf currentConfig.lastUpdate.Date = Date.Today.AddDays(-1) Then
            LabelLastSynch.Text = "Last Synchronization: Yesterday at " + currentConfig.lastUpdate.ToString("hh:mm tt")
        Else
            LabelLastSynch.Text = "Last Synchronization: " + currentConfig.lastUpdate.ToString()
        End If
    End Sub

    ''' <summary>
    ''' The credential check is asynchronous, and its callback cannot run on the UI thread until
    ''' this handler returns. So the picker is already hidden when SaveConfigurationChanges runs,
    ''' and the saved date comes from currentConfig.lastUpdate, which the CloseUp handler already
    ''' set. On success, UpdateOrphansButton recomputes the Resolve button shown here.
    ''' </summary>
    Private Sub LinkConfirm_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkConfirm.LinkClicked
        ButtonSyncNow.Visible = True
        ButtonResolveConflicts.Visible = True
        LinkConfirm.Visible = False
        CheckLoginAndSaveChanges()
        DateTimePickerLastUpdateOverride.Visible = False
    End Sub

    Private Sub CheckBoxShowPassword_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxShowPassword.CheckedChanged
        TextBoxPassword.UseSystemPasswordChar = Not CheckBoxShowPassword.Checked
    End Sub

    Private Sub CheckBoxNotifyOfOrphans_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxNotifyOfOrphans.CheckedChanged
        ' The prompt appears only for user changes after Load and only when the option is switched
        ' on. The answer sits in currentConfig until the next save copies it forward; switching
        ' the option off keeps the previous answer.
        If CheckBoxNotifyOfOrphans.Checked And initialized Then
            Dim result = MessageBox.Show(Me, "Would you like to be notified via a windows notification? If you select no, a popup box will be used.", "Notification Method", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            If result = DialogResult.Yes Then
                currentConfig.useWindowsNotifications = True
            Else
                currentConfig.useWindowsNotifications = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Besides verifying credentials, a successful check saves every current setting through
    ''' SaveConfigurationChanges, which shows its own confirmation after this one.
    ''' </summary>
    Private Sub ButtonCheckCredentials_Click(sender As Object, e As EventArgs) Handles ButtonCheckCredentials.Click
        ButtonCheckCredentials.Enabled = False
        ' Both fields must be non-blank before any network check is attempted; the button is
        ' re-enabled on every path.
        If Not String.IsNullOrWhiteSpace(TextBoxUsername.Text) And Not String.IsNullOrWhiteSpace(TextBoxPassword.Text) Then
            Login(TextBoxUsername.Text, TextBoxPassword.Text, Sub(good As Boolean)
                                                                  If good Then
                                                                      ButtonCheckCredentials.Enabled = True
                                                                      MessageBox.Show(Me, "Login Succeeded", "Login", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                                                      SaveConfigurationChanges()
                                                                      If CheckBoxEnableIntegration.Checked Then
                                                                          ButtonSyncNow.Enabled = True
                                                                      End If
                                                                  Else
                                                                      ButtonCheckCredentials.Enabled = True
                                                                      ButtonSyncNow.Enabled = False
                                                                      MessageBox.Show(Me, "The username and/or password that you entered are incorrect.", "Invalid Credentials", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                                                  End If
                                                              End Sub)
        Else
            ButtonCheckCredentials.Enabled = True
            MessageBox.Show("You must enter a username and password to authenticate with FENMEDOR Master.", "Credentials Missing", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    ''' <summary>
    ''' May be called from the sync thread. BeginInvoke queues the update on the UI thread without
    ''' waiting, and nothing is queued once the form is disposed or hidden.
    ''' </summary>
    Private Sub HandleProgressMade(args As Object)
        If Not IsDisposed And Visible Then
            BeginInvoke(Sub()
                            Dim progressArgs As FENMEDORProgressMadeArgs = args
                            ' Maximum is set before Value so the new value falls within range; for
                            ' example, Max 200 and Progress 50 fills a quarter of the bar.
                            ' Unstepped progress falls back to the marquee style.
                            If progressArgs.IsSteppedProgress Then
                                ProgressSync.Style = ProgressBarStyle.Blocks
                                ProgressSync.Maximum = progressArgs.Max
                                ProgressSync.Value = progressArgs.Progress
                            Else
                                ProgressSync.Style = ProgressBarStyle.Marquee
                            End If
                            LabelProgress.Text = progressArgs.Message
                        End Sub)
        End If
    End Sub

    ''' <summary>
    ''' Undoes HandleSyncStarted and offers the revert button if the integration is not stable after
    ''' the sync. The label is rebuilt from currentConfig.
    ''' </summary>
    Private Sub HandleSyncFinished()
        If Not IsDisposed And Visible Then
            BeginInvoke(Sub()
                            If Not FENMEDORIntegration.isStable(False) Then
                                ButtonRevertSync.Visible = True
                            End If
                            enableAll()
                            ButtonSyncNow.Enabled = True
                            ProgressSync.Visible = False
                            LabelProgress.Visible = False
                            ProgressSync.Style = ProgressBarStyle.Marquee
                            UpdateOrphansButton()
                            UpdateOverrideDateText()
                        End Sub)
        End If
    End Sub

    ''' <summary>
    ''' Matches the in-progress branch of Load so a sync started while the window is open looks the
    ''' same as one already running when it opened.
    ''' </summary>
    Private Sub HandleSyncStarted()
        If Not IsDisposed And Visible Then
            BeginInvoke(Sub()
                            disableAll()
                            ButtonSyncNow.Enabled = False
                            ProgressSync.Visible = True
                            LabelProgress.Visible = True
                            ProgressSync.Style = ProgressBarStyle.Marquee
                            LabelLastSynch.Text = "Synchronization in Progress"
                        End Sub)
        End If
    End Sub

    ''' <summary>
    ''' Completion callback for the Sync Now request; its argument is not used.
    ''' </summary>
    Private Sub SynchronizationCallback(arg As Object)
        If Not IsDisposed And Visible Then
            BeginInvoke(Sub()
                            UpdateOverrideDateText()
                            UpdateOrphansButton()
                        End Sub)
        End If
    End Sub

    ''' <summary>
    ''' Skipped for an instance that never finished Load, so only the registered instance removes
    ''' its subscriptions and clears settingsForm.
    ''' </summary>
    Private Sub FENMEDORSettingsForm_Close(sender As Object, e As EventArgs) Handles Me.Closing
        If initialized Then
            IntegrationMeta.unsubscribeFromEvent("SynchronizationStarted", "FENMEDORMaster", startEventAddress)
            IntegrationMeta.unsubscribeFromEvent("SynchronizationFinished", "FENMEDORMaster", endEventAddress)
            IntegrationMeta.unsubscribeFromEvent("SyncProgressUpdate", "FENMEDORMaster", progressEventAddress)
            ResultsAPIController.settingsForm = Nothing
        End If
    End Sub

    Private Sub FENMEDORSettingsForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Single-instance guard: when a settings window is already registered, it is focused and
        ' this one closes. Exiting here leaves initialized False, so nothing is subscribed or
        ' registered.
        If ResultsAPIController.settingsForm IsNot Nothing Then
            Try
                ResultsAPIController.settingsForm.Focus()
                Close()
            Catch ex As Exception

            End Try
            Exit Sub
        End If
        IntegrationMeta.subscribeToEvent("SynchronizationStarted", "FENMEDORMaster", startEventAddress)
        IntegrationMeta.subscribeToEvent("SynchronizationFinished", "FENMEDORMaster", endEventAddress)
        IntegrationMeta.subscribeToEvent("SyncProgressUpdate", "FENMEDORMaster", progressEventAddress)
        Dim config As FENMEDORGlobalConfiguration = IntegrationMeta.getGlobalConfiguration("FENMEDORMaster")
        currentConfig = config
        ' These assignments raise the controls' change handlers, which call setUnsavedChanges; the
        ' enabled assignment after the text boxes restores the stored flag.
        TextBoxUsername.Text = config.username
        TextBoxPassword.Text = config.password
        CheckBoxEnableIntegration.Checked = config.enabled
        CheckBoxSyncOnLogin.Checked = config.refreshOnLogin
        NumberRefreshInterval.Value = config.refreshInterval
        CheckBoxNotifyOfOrphans.Checked = config.notifyOfOrphans
        If config.enabled = False Then
            CheckBoxSyncOnLogin.Enabled = False
            CheckBoxNotifyOfOrphans.Enabled = False
            NumberRefreshInterval.Enabled = False
            ButtonSyncNow.Enabled = False
        End If

        If ResultsAPIController.fenmedorSyncInProgress Then
            ButtonSyncNow.Enabled = False
            LabelLastSynch.Text = "Synchronization in Progress"
            ProgressSync.Visible = True
            LabelProgress.Visible = True
            ProgressSync.Style = ProgressBarStyle.Marquee
            disableAll()
        Else
            ' A lastUpdate more than 1080 days before now, such as an unset Date.MinValue, is
            ' reported as never synchronized.
            If config.lastUpdate < Date.Now - New TimeSpan(1080, 0, 0, 0, 0) Then
                LabelLastSynch.Text = "Last Synchronization: Never"
            Else
                If config.lastUpdate.Date = Date.Today Then
                    LabelLastSynch.Text = "Last Synchronization: Today at " + config.lastUpdate.ToString("hh:mm tt")
                ElseIf config.lastUpdate.Date = Date.Today.AddDays(-1) Then
                    LabelLastSynch.Text = "Last Synchronization: Yesterday at " + config.lastUpdate.ToString("hh:mm tt")
                Else
                    LabelLastSynch.Text = "Last Synchronization: " + config.lastUpdate.ToString()
                End If
            End If
        End If
        ' The silent check decides whether Sync Now becomes usable. Its result arrives after Load
        ' returns, and it will not enable the button while a sync runs or the integration is
        ' unstable.
        CheckLoginAndSaveChanges(True)
        UpdateOrphansButton()
        ' Registered before initialized is set, so any window opened later finds this instance.
        ResultsAPIController.settingsForm = Me
        initialized = True
        ' Load is the only caller that passes True to isStable. An unstable integration leaves
        ' Sync Now disabled, and the silent check's isStable(False) condition will not re-enable
        ' it until a revert succeeds.
        If Not FENMEDORIntegration.isStable(True) And Not ResultsAPIController.fenmedorSyncInProgress Then
            ButtonRevertSync.Visible = True
            ButtonSyncNow.Enabled = False
            ButtonResolveConflicts.Visible = False
            MessageBox.Show(Me, "There appears to have been a crash during the last sync with FENMEDOR master. This crash may have occured on another computer. You will need to either revert the last sync or contact Results support before attempting another sync.", "Critical Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If
        If ResultsAPIController.fenmedorSyncInProgress Then
            disableAll()
        End If
    End Sub

    ''' <summary>
    ''' After recoverFromCrash, the silent credential check may re-enable Sync Now if the
    ''' integration is now stable, and the orphans button is recomputed.
    ''' </summary>
    Private Sub ButtonRevertSync_Click(sender As Object, e As EventArgs) Handles ButtonRevertSync.Click
        FENMEDORIntegration.recoverFromCrash()
        ButtonRevertSync.Visible = False
        MessageBox.Show(Me, "The last sync has been reverted. Please set the last sync date to the desired value and run the sync again.", "Sync Reverted", MessageBoxButtons.OK, MessageBoxIcon.Information)
        CheckLoginAndSaveChanges(True)
        UpdateOrphansButton()
    End Sub
End Class
