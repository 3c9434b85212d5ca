<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FENMEDORSettingsForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FENMEDORSettingsForm))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.CheckBoxShowPassword = New System.Windows.Forms.CheckBox()
        Me.ButtonCheckCredentials = New System.Windows.Forms.Button()
        Me.TextBoxPassword = New System.Windows.Forms.TextBox()
        Me.TextBoxUsername = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.LabelLastSynch = New System.Windows.Forms.Label()
        Me.ButtonSyncNow = New System.Windows.Forms.Button()
        Me.ButtonResolveConflicts = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.CheckBoxNotifyOfOrphans = New System.Windows.Forms.CheckBox()
        Me.CheckBoxSyncOnLogin = New System.Windows.Forms.CheckBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.NumberRefreshInterval = New System.Windows.Forms.NumericUpDown()
        Me.CheckBoxEnableIntegration = New System.Windows.Forms.CheckBox()
        Me.ButtonSaveChanges = New System.Windows.Forms.Button()
        Me.MainTooltip = New System.Windows.Forms.ToolTip(Me.components)
        Me.ButtonRevertSync = New System.Windows.Forms.Button()
        Me.LinkLabelOverrideLastImport = New System.Windows.Forms.LinkLabel()
        Me.DateTimePickerLastUpdateOverride = New System.Windows.Forms.DateTimePicker()
        Me.LinkConfirm = New System.Windows.Forms.LinkLabel()
        Me.ProgressSync = New System.Windows.Forms.ProgressBar()
        Me.LabelProgress = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.NumberRefreshInterval, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.CheckBoxShowPassword)
        Me.GroupBox1.Controls.Add(Me.ButtonCheckCredentials)
        Me.GroupBox1.Controls.Add(Me.TextBoxPassword)
        Me.GroupBox1.Controls.Add(Me.TextBoxUsername)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 209)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(570, 128)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Credentials"
        '
        'CheckBoxShowPassword
        '
        Me.CheckBoxShowPassword.AutoSize = True
        Me.CheckBoxShowPassword.Location = New System.Drawing.Point(83, 86)
        Me.CheckBoxShowPassword.Name = "CheckBoxShowPassword"
        Me.CheckBoxShowPassword.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CheckBoxShowPassword.Size = New System.Drawing.Size(102, 17)
        Me.CheckBoxShowPassword.TabIndex = 8
        Me.CheckBoxShowPassword.Text = "Show Password"
        Me.MainTooltip.SetToolTip(Me.CheckBoxShowPassword, "Whether or not to notify you when a sync imports one or more" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "records that cannot be matched to" &
        " a contact.")
        Me.CheckBoxShowPassword.UseVisualStyleBackColor = True
        '
        'ButtonCheckCredentials
        '
        Me.ButtonCheckCredentials.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonCheckCredentials.Location = New System.Drawing.Point(474, 90)
        Me.ButtonCheckCredentials.Name = "ButtonCheckCredentials"
        Me.ButtonCheckCredentials.Size = New System.Drawing.Size(75, 23)
        Me.ButtonCheckCredentials.TabIndex = 7
        Me.ButtonCheckCredentials.Text = "Check"
        Me.MainTooltip.SetToolTip(Me.ButtonCheckCredentials, "Determine whether or not the username and password are correct.")
        Me.ButtonCheckCredentials.UseVisualStyleBackColor = True
        '
        'TextBoxPassword
        '
        Me.TextBoxPassword.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxPassword.Location = New System.Drawing.Point(83, 60)
        Me.TextBoxPassword.Name = "TextBoxPassword"
        Me.TextBoxPassword.Size = New System.Drawing.Size(466, 20)
        Me.TextBoxPassword.TabIndex = 6
        Me.MainTooltip.SetToolTip(Me.TextBoxPassword, "The password for your FENMEDOR master account.")
        Me.TextBoxPassword.UseSystemPasswordChar = True
        '
        'TextBoxUsername
        '
        Me.TextBoxUsername.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxUsername.Location = New System.Drawing.Point(83, 30)
        Me.TextBoxUsername.Name = "TextBoxUsername"
        Me.TextBoxUsername.Size = New System.Drawing.Size(466, 20)
        Me.TextBoxUsername.TabIndex = 5
        Me.MainTooltip.SetToolTip(Me.TextBoxUsername, "The username for your FENMEDOR Master account.")
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(22, 63)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(53, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Password"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(22, 33)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(55, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Username"
        '
        'LabelLastSynch
        '
        Me.LabelLastSynch.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelLastSynch.AutoSize = True
        Me.LabelLastSynch.Location = New System.Drawing.Point(357, 31)
        Me.LabelLastSynch.Name = "LabelLastSynch"
        Me.LabelLastSynch.Size = New System.Drawing.Size(140, 13)
        Me.LabelLastSynch.TabIndex = 5
        Me.LabelLastSynch.Text = "Last Synchronization: Never"
        '
        'ButtonSyncNow
        '
        Me.ButtonSyncNow.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonSyncNow.Location = New System.Drawing.Point(360, 109)
        Me.ButtonSyncNow.Name = "ButtonSyncNow"
        Me.ButtonSyncNow.Size = New System.Drawing.Size(201, 23)
        Me.ButtonSyncNow.TabIndex = 9
        Me.ButtonSyncNow.Text = "Synchronize Now"
        Me.MainTooltip.SetToolTip(Me.ButtonSyncNow, "Performs a synchronization with FENMEDOR Master immediately.")
        Me.ButtonSyncNow.UseVisualStyleBackColor = True
        '
        'ButtonResolveConflicts
        '
        Me.ButtonResolveConflicts.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonResolveConflicts.Location = New System.Drawing.Point(360, 138)
        Me.ButtonResolveConflicts.Name = "ButtonResolveConflicts"
        Me.ButtonResolveConflicts.Size = New System.Drawing.Size(201, 23)
        Me.ButtonResolveConflicts.TabIndex = 10
        Me.ButtonResolveConflicts.TabStop = False
        Me.ButtonResolveConflicts.Text = "Fix Unmatched Records"
        Me.MainTooltip.SetToolTip(Me.ButtonResolveConflicts, "Allows you to link unmatched order records to contact records.")
        Me.ButtonResolveConflicts.UseVisualStyleBackColor = True
        Me.ButtonResolveConflicts.Visible = False
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.CheckBoxNotifyOfOrphans)
        Me.GroupBox2.Controls.Add(Me.CheckBoxSyncOnLogin)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.NumberRefreshInterval)
        Me.GroupBox2.Controls.Add(Me.CheckBoxEnableIntegration)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(304, 149)
        Me.GroupBox2.TabIndex = 11
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Setup"
        '
        'CheckBoxNotifyOfOrphans
        '
        Me.CheckBoxNotifyOfOrphans.AutoSize = True
        Me.CheckBoxNotifyOfOrphans.Location = New System.Drawing.Point(20, 80)
        Me.CheckBoxNotifyOfOrphans.Name = "CheckBoxNotifyOfOrphans"
        Me.CheckBoxNotifyOfOrphans.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.CheckBoxNotifyOfOrphans.Size = New System.Drawing.Size(142, 17)
        Me.CheckBoxNotifyOfOrphans.TabIndex = 3
        Me.CheckBoxNotifyOfOrphans.Text = "Unmatched Notifications"
        Me.MainTooltip.SetToolTip(Me.CheckBoxNotifyOfOrphans, "Whether or not to notify you when a sync imports one or more" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "records that cannot be matched to" &
        " a contact.")
        Me.CheckBoxNotifyOfOrphans.UseVisualStyleBackColor = True
        '
        'CheckBoxSyncOnLogin
        '
        Me.CheckBoxSyncOnLogin.AutoSize = True
        Me.CheckBoxSyncOnLogin.Location = New System.Drawing.Point(30, 57)
        Me.CheckBoxSyncOnLogin.Name = "CheckBoxSyncOnLogin"
        Me.CheckBoxSyncOnLogin.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.CheckBoxSyncOnLogin.Size = New System.Drawing.Size(132, 17)
        Me.CheckBoxSyncOnLogin.TabIndex = 2
        Me.CheckBoxSyncOnLogin.Text = "Sync on Results Login"
        Me.MainTooltip.SetToolTip(Me.CheckBoxSyncOnLogin, "Whether or not to synchronize with the FENMEDOR Master database" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "when you log into Results.")
        Me.CheckBoxSyncOnLogin.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(21, 105)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(115, 13)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "Sync Interval (Minutes)"
        '
        'NumberRefreshInterval
        '
        Me.NumberRefreshInterval.Location = New System.Drawing.Point(148, 103)
        Me.NumberRefreshInterval.Maximum = New Decimal(New Integer() {320, 0, 0, 0})
        Me.NumberRefreshInterval.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumberRefreshInterval.Name = "NumberRefreshInterval"
        Me.NumberRefreshInterval.Size = New System.Drawing.Size(120, 20)
        Me.NumberRefreshInterval.TabIndex = 4
        Me.MainTooltip.SetToolTip(Me.NumberRefreshInterval, "The number of minutes between syncs.")
        Me.NumberRefreshInterval.Value = New Decimal(New Integer() {240, 0, 0, 0})
        '
        'CheckBoxEnableIntegration
        '
        Me.CheckBoxEnableIntegration.AutoSize = True
        Me.CheckBoxEnableIntegration.BackColor = System.Drawing.SystemColors.Control
        Me.CheckBoxEnableIntegration.ForeColor = System.Drawing.Color.DarkOrange
        Me.CheckBoxEnableIntegration.Location = New System.Drawing.Point(20, 35)
        Me.CheckBoxEnableIntegration.Name = "CheckBoxEnableIntegration"
        Me.CheckBoxEnableIntegration.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.CheckBoxEnableIntegration.Size = New System.Drawing.Size(142, 17)
        Me.CheckBoxEnableIntegration.TabIndex = 1
        Me.CheckBoxEnableIntegration.Text = "Enable FENMEDOR Master Sync"
        Me.MainTooltip.SetToolTip(Me.CheckBoxEnableIntegration, "Whether or not to enable the FENMEDOR Master integration.")
        Me.CheckBoxEnableIntegration.UseVisualStyleBackColor = False
        '
        'ButtonSaveChanges
        '
        Me.ButtonSaveChanges.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonSaveChanges.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonSaveChanges.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ButtonSaveChanges.Location = New System.Drawing.Point(462, 371)
        Me.ButtonSaveChanges.Name = "ButtonSaveChanges"
        Me.ButtonSaveChanges.Size = New System.Drawing.Size(120, 23)
        Me.ButtonSaveChanges.TabIndex = 8
        Me.ButtonSaveChanges.Text = "Save Changes"
        Me.MainTooltip.SetToolTip(Me.ButtonSaveChanges, "Save changes that you have made to the FENMEDOR Master integrations settings.")
        Me.ButtonSaveChanges.UseVisualStyleBackColor = False
        '
        'MainTooltip
        '
        Me.MainTooltip.AutomaticDelay = 250
        Me.MainTooltip.AutoPopDelay = 5000
        Me.MainTooltip.InitialDelay = 750
        Me.MainTooltip.ReshowDelay = 50
        '
        'ButtonRevertSync
        '
        Me.ButtonRevertSync.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonRevertSync.BackColor = System.Drawing.Color.Red
        Me.ButtonRevertSync.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonRevertSync.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.ButtonRevertSync.Location = New System.Drawing.Point(360, 167)
        Me.ButtonRevertSync.Name = "ButtonRevertSync"
        Me.ButtonRevertSync.Size = New System.Drawing.Size(201, 37)
        Me.ButtonRevertSync.TabIndex = 17
        Me.ButtonRevertSync.TabStop = False
        Me.ButtonRevertSync.Text = "Revert Last Sync"
        Me.MainTooltip.SetToolTip(Me.ButtonRevertSync, "Allows you to link unmatched order records to contact records.")
        Me.ButtonRevertSync.UseVisualStyleBackColor = False
        Me.ButtonRevertSync.Visible = False
        '
        'LinkLabelOverrideLastImport
        '
        Me.LinkLabelOverrideLastImport.AutoSize = True
        Me.LinkLabelOverrideLastImport.Location = New System.Drawing.Point(357, 48)
        Me.LinkLabelOverrideLastImport.Name = "LinkLabelOverrideLastImport"
        Me.LinkLabelOverrideLastImport.Size = New System.Drawing.Size(47, 13)
        Me.LinkLabelOverrideLastImport.TabIndex = 12
        Me.LinkLabelOverrideLastImport.TabStop = True
        Me.LinkLabelOverrideLastImport.Text = "Override"
        '
        'DateTimePickerLastUpdateOverride
        '
        Me.DateTimePickerLastUpdateOverride.Location = New System.Drawing.Point(360, 70)
        Me.DateTimePickerLastUpdateOverride.Name = "DateTimePickerLastUpdateOverride"
        Me.DateTimePickerLastUpdateOverride.Size = New System.Drawing.Size(201, 20)
        Me.DateTimePickerLastUpdateOverride.TabIndex = 13
        Me.DateTimePickerLastUpdateOverride.Visible = False
        '
        'LinkConfirm
        '
        Me.LinkConfirm.AutoSize = True
        Me.LinkConfirm.Location = New System.Drawing.Point(519, 92)
        Me.LinkConfirm.Name = "LinkConfirm"
        Me.LinkConfirm.Size = New System.Drawing.Size(42, 13)
        Me.LinkConfirm.TabIndex = 14
        Me.LinkConfirm.TabStop = True
        Me.LinkConfirm.Text = "Confirm"
        Me.LinkConfirm.Visible = False
        '
        'ProgressSync
        '
        Me.ProgressSync.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ProgressSync.Location = New System.Drawing.Point(12, 371)
        Me.ProgressSync.Name = "ProgressSync"
        Me.ProgressSync.Size = New System.Drawing.Size(570, 23)
        Me.ProgressSync.TabIndex = 15
        Me.ProgressSync.Visible = False
        '
        'LabelProgress
        '
        Me.LabelProgress.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LabelProgress.AutoSize = True
        Me.LabelProgress.Location = New System.Drawing.Point(12, 355)
        Me.LabelProgress.Name = "LabelProgress"
        Me.LabelProgress.Size = New System.Drawing.Size(48, 13)
        Me.LabelProgress.TabIndex = 16
        Me.LabelProgress.Text = "Progress"
        Me.LabelProgress.Visible = False
        '
        'FENMEDORSettingsForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(594, 406)
        Me.Controls.Add(Me.ButtonRevertSync)
        Me.Controls.Add(Me.LabelProgress)
        Me.Controls.Add(Me.LinkConfirm)
        Me.Controls.Add(Me.DateTimePickerLastUpdateOverride)
        Me.Controls.Add(Me.LinkLabelOverrideLastImport)
        Me.Controls.Add(Me.ButtonSaveChanges)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.ButtonResolveConflicts)
        Me.Controls.Add(Me.ButtonSyncNow)
        Me.Controls.Add(Me.LabelLastSynch)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.ProgressSync)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(610, 445)
        Me.Name = "FENMEDORSettingsForm"
        Me.Text = "FENMEDOR Master Settings"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.NumberRefreshInterval, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents ButtonCheckCredentials As Button
    Friend WithEvents TextBoxPassword As TextBox
    Friend WithEvents TextBoxUsername As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents LabelLastSynch As Label
    Friend WithEvents ButtonSyncNow As Button
    Friend WithEvents ButtonResolveConflicts As Button
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents CheckBoxSyncOnLogin As CheckBox
    Friend WithEvents Label3 As Label
    Friend WithEvents NumberRefreshInterval As NumericUpDown
    Friend WithEvents CheckBoxEnableIntegration As CheckBox
    Friend WithEvents ButtonSaveChanges As Button
    Friend WithEvents CheckBoxNotifyOfOrphans As CheckBox
    Friend WithEvents MainTooltip As ToolTip
    Friend WithEvents LinkLabelOverrideLastImport As LinkLabel
    Friend WithEvents DateTimePickerLastUpdateOverride As DateTimePicker
    Friend WithEvents LinkConfirm As LinkLabel
    Friend WithEvents CheckBoxShowPassword As CheckBox
    Friend WithEvents ProgressSync As ProgressBar
    Friend WithEvents LabelProgress As Label
    Friend WithEvents ButtonRevertSync As Button
End Class
