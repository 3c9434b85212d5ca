<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ReminderForm
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents lvwAppointments As System.Windows.Forms.ListView
	Public WithEvents cmdOpenItem As System.Windows.Forms.Button
	Public WithEvents cboTime As System.Windows.Forms.ComboBox
	Public WithEvents cmdSnooze As System.Windows.Forms.Button
	Public WithEvents cmdDismiss As System.Windows.Forms.Button
	Public WithEvents cmdMoreInfo As System.Windows.Forms.Button
	Public WithEvents lblSnooze As System.Windows.Forms.Label
	Public WithEvents lblStartTime As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ReminderForm))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.lvwAppointments = New System.Windows.Forms.ListView()
        Me.colSubject = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colDue = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.cmdOpenItem = New System.Windows.Forms.Button()
        Me.cboTime = New System.Windows.Forms.ComboBox()
        Me.cmdSnooze = New System.Windows.Forms.Button()
        Me.cmdDismiss = New System.Windows.Forms.Button()
        Me.cmdMoreInfo = New System.Windows.Forms.Button()
        Me.lblSnooze = New System.Windows.Forms.Label()
        Me.lblStartTime = New System.Windows.Forms.Label()
        Me.lblSubject = New System.Windows.Forms.Label()
        Me.picIcon = New System.Windows.Forms.PictureBox()
        Me.cboSnoozeIntervals = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.cmdDismissAll = New System.Windows.Forms.Button()
        CType(Me.picIcon, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboSnoozeIntervals, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lvwAppointments
        '
        Me.lvwAppointments.BackColor = System.Drawing.SystemColors.Window
        Me.lvwAppointments.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colSubject, Me.colDue})
        Me.lvwAppointments.Cursor = System.Windows.Forms.Cursors.Default
        Me.lvwAppointments.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lvwAppointments.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lvwAppointments.FullRowSelect = True
        Me.lvwAppointments.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lvwAppointments.HideSelection = False
        Me.lvwAppointments.LabelWrap = False
        Me.lvwAppointments.Location = New System.Drawing.Point(12, 78)
        Me.lvwAppointments.MultiSelect = False
        Me.lvwAppointments.Name = "lvwAppointments"
        Me.lvwAppointments.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lvwAppointments.Size = New System.Drawing.Size(424, 125)
        Me.lvwAppointments.TabIndex = 8
        Me.lvwAppointments.UseCompatibleStateImageBehavior = False
        Me.lvwAppointments.View = System.Windows.Forms.View.Details
        '
        'colSubject
        '
        Me.colSubject.Text = "Subject"
        Me.colSubject.Width = 300
        '
        'colDue
        '
        Me.colDue.Text = "Due in"
        Me.colDue.Width = 100
        '
        'cmdOpenItem
        '
        Me.cmdOpenItem.Location = New System.Drawing.Point(259, 217)
        Me.cmdOpenItem.Name = "cmdOpenItem"
        Me.cmdOpenItem.Size = New System.Drawing.Size(83, 23)
        Me.cmdOpenItem.TabIndex = 0
        Me.cmdOpenItem.Text = "Open Item"
        '
        'cboTime
        '
        Me.cboTime.BackColor = System.Drawing.SystemColors.Window
        Me.cboTime.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboTime.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTime.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboTime.Items.AddRange(New Object() {"5 Minutes", "10 Minutes", "15 Minutes", "30 Minutes", "45 Minutes", "1 Hour", "2 Hours", "4 Hours", "6 Hours", "8 Hours", "1 Day", "2 Days", "4 Days", "6 Days", "1 Week", "2 Weeks"})
        Me.cboTime.Location = New System.Drawing.Point(8, 281)
        Me.cboTime.Name = "cboTime"
        Me.cboTime.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboTime.Size = New System.Drawing.Size(343, 21)
        Me.cboTime.TabIndex = 3
        Me.cboTime.Text = "5 Minutes"
        Me.cboTime.Visible = False
        '
        'cmdSnooze
        '
        Me.cmdSnooze.Location = New System.Drawing.Point(361, 280)
        Me.cmdSnooze.Name = "cmdSnooze"
        Me.cmdSnooze.Size = New System.Drawing.Size(75, 23)
        Me.cmdSnooze.TabIndex = 2
        Me.cmdSnooze.Text = "Snooze"
        '
        'cmdDismiss
        '
        Me.cmdDismiss.Location = New System.Drawing.Point(353, 217)
        Me.cmdDismiss.Name = "cmdDismiss"
        Me.cmdDismiss.Size = New System.Drawing.Size(83, 23)
        Me.cmdDismiss.TabIndex = 1
        Me.cmdDismiss.Text = "Dismiss"
        '
        'cmdMoreInfo
        '
        Me.cmdMoreInfo.Location = New System.Drawing.Point(12, 217)
        Me.cmdMoreInfo.Name = "cmdMoreInfo"
        Me.cmdMoreInfo.Size = New System.Drawing.Size(83, 23)
        Me.cmdMoreInfo.TabIndex = 6
        Me.cmdMoreInfo.Text = "More Info"
        Me.cmdMoreInfo.Visible = False
        '
        'lblSnooze
        '
        Me.lblSnooze.AutoSize = True
        Me.lblSnooze.BackColor = System.Drawing.SystemColors.Control
        Me.lblSnooze.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSnooze.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSnooze.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSnooze.Location = New System.Drawing.Point(8, 258)
        Me.lblSnooze.Name = "lblSnooze"
        Me.lblSnooze.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSnooze.Size = New System.Drawing.Size(185, 13)
        Me.lblSnooze.TabIndex = 5
        Me.lblSnooze.Text = "Click Snooze to be reminded again in:"
        '
        'lblStartTime
        '
        Me.lblStartTime.BackColor = System.Drawing.SystemColors.Control
        Me.lblStartTime.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblStartTime.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStartTime.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblStartTime.Location = New System.Drawing.Point(31, 40)
        Me.lblStartTime.Name = "lblStartTime"
        Me.lblStartTime.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblStartTime.Size = New System.Drawing.Size(401, 16)
        Me.lblStartTime.TabIndex = 4
        Me.lblStartTime.Text = "lblDisplay"
        '
        'lblSubject
        '
        Me.lblSubject.BackColor = System.Drawing.SystemColors.Control
        Me.lblSubject.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSubject.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSubject.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSubject.Location = New System.Drawing.Point(31, 16)
        Me.lblSubject.Name = "lblSubject"
        Me.lblSubject.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSubject.Size = New System.Drawing.Size(401, 16)
        Me.lblSubject.TabIndex = 9
        Me.lblSubject.Text = "lblSubject"
        '
        'picIcon
        '
        Me.picIcon.Image = My.Resources.Resources.appointment_16x16
        Me.picIcon.Location = New System.Drawing.Point(10, 14)
        Me.picIcon.Name = "picIcon"
        Me.picIcon.Size = New System.Drawing.Size(16, 16)
        Me.picIcon.TabIndex = 10
        Me.picIcon.TabStop = False
        '
        'cboSnoozeIntervals
        '
        Me.cboSnoozeIntervals.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2007
        Me.cboSnoozeIntervals.DropDownStyle = Infragistics.Win.DropDownStyle.DropDown
        Me.cboSnoozeIntervals.Location = New System.Drawing.Point(10, 281)
        Me.cboSnoozeIntervals.Name = "cboSnoozeIntervals"
        Me.cboSnoozeIntervals.Size = New System.Drawing.Size(341, 21)
        Me.cboSnoozeIntervals.TabIndex = 11
        '
        'cmdDismissAll
        '
        Me.cmdDismissAll.Location = New System.Drawing.Point(12, 217)
        Me.cmdDismissAll.Name = "cmdDismissAll"
        Me.cmdDismissAll.Size = New System.Drawing.Size(83, 23)
        Me.cmdDismissAll.TabIndex = 12
        Me.cmdDismissAll.Text = "Dismiss All"
        '
        'ReminderForm
        '
        Me.AcceptButton = Me.cmdSnooze
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(449, 316)
        Me.Controls.Add(Me.cmdDismissAll)
        Me.Controls.Add(Me.cboSnoozeIntervals)
        Me.Controls.Add(Me.picIcon)
        Me.Controls.Add(Me.lblSubject)
        Me.Controls.Add(Me.lvwAppointments)
        Me.Controls.Add(Me.cmdOpenItem)
        Me.Controls.Add(Me.cboTime)
        Me.Controls.Add(Me.cmdSnooze)
        Me.Controls.Add(Me.cmdDismiss)
        Me.Controls.Add(Me.cmdMoreInfo)
        Me.Controls.Add(Me.lblSnooze)
        Me.Controls.Add(Me.lblStartTime)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(248, 469)
        Me.MaximizeBox = False
        Me.Name = "ReminderForm"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Reminder"
        CType(Me.picIcon, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboSnoozeIntervals, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
	Friend WithEvents colSubject As System.Windows.Forms.ColumnHeader
	Friend WithEvents colDue As System.Windows.Forms.ColumnHeader
	Public WithEvents lblSubject As System.Windows.Forms.Label
    Friend WithEvents picIcon As System.Windows.Forms.PictureBox
	Friend WithEvents cboSnoozeIntervals As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Public WithEvents cmdDismissAll As System.Windows.Forms.Button
#End Region
End Class
