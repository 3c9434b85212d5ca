<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class QBIValidateForm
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
	Public WithEvents cmdDetailLog As System.Windows.Forms.Button
	Public WithEvents txtProgress As System.Windows.Forms.TextBox
	Public WithEvents cmdBeginFast As System.Windows.Forms.Button
	Public WithEvents dtmEndDate As VBP_Controls.ctlDateBox
	Public WithEvents lblProgressLbl As System.Windows.Forms.Label
	Public WithEvents lblTitle As System.Windows.Forms.Label
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents lblSourceFormat As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdDetailLog = New System.Windows.Forms.Button()
        Me.txtProgress = New System.Windows.Forms.TextBox()
        Me.cmdBeginFast = New System.Windows.Forms.Button()
        Me.dtmEndDate = New VBP_Controls.ctlDateBox()
        Me.lblProgressLbl = New System.Windows.Forms.Label()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblSourceFormat = New System.Windows.Forms.Label()
        Me.dtmStartDate = New VBP_Controls.ctlDateBox()
        Me.SuspendLayout()
        '
        'cmdDetailLog
        '
        Me.cmdDetailLog.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDetailLog.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdDetailLog.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDetailLog.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDetailLog.Location = New System.Drawing.Point(181, 195)
        Me.cmdDetailLog.Name = "cmdDetailLog"
        Me.cmdDetailLog.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdDetailLog.Size = New System.Drawing.Size(69, 25)
        Me.cmdDetailLog.TabIndex = 9
        Me.cmdDetailLog.Text = "Log &Details"
        Me.cmdDetailLog.UseVisualStyleBackColor = False
        Me.cmdDetailLog.Visible = False
        '
        'txtProgress
        '
        Me.txtProgress.AcceptsReturn = True
        Me.txtProgress.BackColor = System.Drawing.SystemColors.Window
        Me.txtProgress.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtProgress.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtProgress.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtProgress.Location = New System.Drawing.Point(25, 165)
        Me.txtProgress.MaxLength = 0
        Me.txtProgress.Name = "txtProgress"
        Me.txtProgress.ReadOnly = True
        Me.txtProgress.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtProgress.Size = New System.Drawing.Size(449, 20)
        Me.txtProgress.TabIndex = 6
        Me.txtProgress.TabStop = False
        '
        'cmdBeginFast
        '
        Me.cmdBeginFast.BackColor = System.Drawing.SystemColors.Control
        Me.cmdBeginFast.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdBeginFast.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdBeginFast.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdBeginFast.Location = New System.Drawing.Point(132, 113)
        Me.cmdBeginFast.Name = "cmdBeginFast"
        Me.cmdBeginFast.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdBeginFast.Size = New System.Drawing.Size(79, 25)
        Me.cmdBeginFast.TabIndex = 4
        Me.cmdBeginFast.Text = "&Begin"
        Me.cmdBeginFast.UseVisualStyleBackColor = False
        '
        'dtmEndDate
        '
        Me.dtmEndDate.HourFormat = VBP_Controls.ctlDateBox.HourFormatType.Format12Hour
        Me.dtmEndDate.Location = New System.Drawing.Point(164, 83)
        Me.dtmEndDate.MinuteChange = 0
        Me.dtmEndDate.MouseIcon = System.Windows.Forms.Cursors.IBeam
        Me.dtmEndDate.Name = "dtmEndDate"
        Me.dtmEndDate.SelLength = 0
        Me.dtmEndDate.SelStart = 0
        Me.dtmEndDate.SelText = ""
        Me.dtmEndDate.ShowCentury = False
        Me.dtmEndDate.ShowDateDrop = True
        Me.dtmEndDate.ShowSpinner = True
        Me.dtmEndDate.ShowTime = False
        Me.dtmEndDate.Size = New System.Drawing.Size(97, 20)
        Me.dtmEndDate.TabIndex = 2
        Me.dtmEndDate.ToolTip = ""
        Me.dtmEndDate.UseAMPM = False
        Me.dtmEndDate.Value = New Date(CType(0, Long))
        '
        'lblProgressLbl
        '
        Me.lblProgressLbl.BackColor = System.Drawing.SystemColors.Control
        Me.lblProgressLbl.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblProgressLbl.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProgressLbl.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblProgressLbl.Location = New System.Drawing.Point(138, 148)
        Me.lblProgressLbl.Name = "lblProgressLbl"
        Me.lblProgressLbl.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblProgressLbl.Size = New System.Drawing.Size(261, 17)
        Me.lblProgressLbl.TabIndex = 7
        Me.lblProgressLbl.Text = "Currently Working On"
        Me.lblProgressLbl.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.lblProgressLbl.Visible = False
        '
        'lblTitle
        '
        Me.lblTitle.BackColor = System.Drawing.SystemColors.Control
        Me.lblTitle.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTitle.Location = New System.Drawing.Point(6, 4)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTitle.Size = New System.Drawing.Size(448, 44)
        Me.lblTitle.TabIndex = 5
        Me.lblTitle.Text = "Validate QB Invoices or Sales Receipts or Purchase Orders or Sales Orders"
        Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(1, 85)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(153, 17)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Ending Transaction Date"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblSourceFormat
        '
        Me.lblSourceFormat.BackColor = System.Drawing.SystemColors.Control
        Me.lblSourceFormat.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSourceFormat.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSourceFormat.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSourceFormat.Location = New System.Drawing.Point(2, 58)
        Me.lblSourceFormat.Name = "lblSourceFormat"
        Me.lblSourceFormat.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSourceFormat.Size = New System.Drawing.Size(153, 17)
        Me.lblSourceFormat.TabIndex = 1
        Me.lblSourceFormat.Text = "Starting Transaction Date"
        Me.lblSourceFormat.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'dtmStartDate
        '
        Me.dtmStartDate.HourFormat = VBP_Controls.ctlDateBox.HourFormatType.Format12Hour
        Me.dtmStartDate.Location = New System.Drawing.Point(164, 58)
        Me.dtmStartDate.MinuteChange = 0
        Me.dtmStartDate.MouseIcon = System.Windows.Forms.Cursors.IBeam
        Me.dtmStartDate.Name = "dtmStartDate"
        Me.dtmStartDate.SelLength = 0
        Me.dtmStartDate.SelStart = 0
        Me.dtmStartDate.SelText = ""
        Me.dtmStartDate.ShowCentury = False
        Me.dtmStartDate.ShowDateDrop = True
        Me.dtmStartDate.ShowSpinner = True
        Me.dtmStartDate.ShowTime = False
        Me.dtmStartDate.Size = New System.Drawing.Size(97, 20)
        Me.dtmStartDate.TabIndex = 10
        Me.dtmStartDate.ToolTip = ""
        Me.dtmStartDate.UseAMPM = False
        Me.dtmStartDate.Value = New Date(CType(0, Long))
        '
        'QBIValidateForm
        '
        Me.AcceptButton = Me.cmdDetailLog
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(544, 232)
        Me.Controls.Add(Me.dtmStartDate)
        Me.Controls.Add(Me.cmdDetailLog)
        Me.Controls.Add(Me.txtProgress)
        Me.Controls.Add(Me.cmdBeginFast)
        Me.Controls.Add(Me.dtmEndDate)
        Me.Controls.Add(Me.lblProgressLbl)
        Me.Controls.Add(Me.lblTitle)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblSourceFormat)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Location = New System.Drawing.Point(4, 23)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "QBIValidateForm"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.Text = "Validate Invoices"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents dtmStartDate As VBP_Controls.ctlDateBox
#End Region
End Class
