<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class QBIImportProjectCostsForm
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
        Me.dtmEndDate = New VBP_Controls.ctlDateBox()
        Me.txtProgress = New System.Windows.Forms.TextBox()
        Me.cbUseTransacDate = New System.Windows.Forms.CheckBox()
        Me.FraImportInfo = New System.Windows.Forms.GroupBox()
        Me.dtmLastImport = New VBP_Controls.ctlDateBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblProgressLbl = New System.Windows.Forms.Label()
        Me.lblSourceFormat = New System.Windows.Forms.Label()
        Me.cmdExit = New System.Windows.Forms.Button()
        Me.cmdBegin = New System.Windows.Forms.Button()
        Me.cmdDetailLog = New System.Windows.Forms.Button()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdViewLog = New System.Windows.Forms.Button()
        Me.FraImportInfo.SuspendLayout()
        Me.SuspendLayout()
        '
        'dtmEndDate
        '
        Me.dtmEndDate.HourFormat = VBP_Controls.ctlDateBox.HourFormatType.Format24Hour
        Me.dtmEndDate.Location = New System.Drawing.Point(327, 36)
        Me.dtmEndDate.Margin = New System.Windows.Forms.Padding(4)
        Me.dtmEndDate.MinuteChange = 0
        Me.dtmEndDate.MouseIcon = System.Windows.Forms.Cursors.IBeam
        Me.dtmEndDate.Name = "dtmEndDate"
        Me.dtmEndDate.SelLength = 0
        Me.dtmEndDate.SelStart = 0
        Me.dtmEndDate.SelText = ""
        Me.dtmEndDate.ShowCentury = True
        Me.dtmEndDate.ShowDateDrop = True
        Me.dtmEndDate.ShowSpinner = True
        Me.dtmEndDate.ShowTime = False
        Me.dtmEndDate.Size = New System.Drawing.Size(97, 20)
        Me.dtmEndDate.TabIndex = 17
        Me.dtmEndDate.ToolTip = ""
        Me.dtmEndDate.UseAMPM = False
        Me.dtmEndDate.Value = New Date(CType(0, Long))
        '
        'txtProgress
        '
        Me.txtProgress.AcceptsReturn = True
        Me.txtProgress.BackColor = System.Drawing.SystemColors.Window
        Me.txtProgress.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtProgress.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtProgress.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtProgress.Location = New System.Drawing.Point(16, 124)
        Me.txtProgress.MaxLength = 0
        Me.txtProgress.Name = "txtProgress"
        Me.txtProgress.ReadOnly = True
        Me.txtProgress.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtProgress.Size = New System.Drawing.Size(497, 20)
        Me.txtProgress.TabIndex = 15
        Me.txtProgress.TabStop = False
        Me.txtProgress.Text = "txtProgress"
        '
        'cbUseTransacDate
        '
        Me.cbUseTransacDate.BackColor = System.Drawing.SystemColors.Control
        Me.cbUseTransacDate.Cursor = System.Windows.Forms.Cursors.Default
        Me.cbUseTransacDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbUseTransacDate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cbUseTransacDate.Location = New System.Drawing.Point(16, 72)
        Me.cbUseTransacDate.Name = "cbUseTransacDate"
        Me.cbUseTransacDate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cbUseTransacDate.Size = New System.Drawing.Size(251, 16)
        Me.cbUseTransacDate.TabIndex = 18
        Me.cbUseTransacDate.Text = "Use Transaction Date instead of Modified Date"
        Me.cbUseTransacDate.UseVisualStyleBackColor = True
        Me.cbUseTransacDate.Visible = False
        '
        'FraImportInfo
        '
        Me.FraImportInfo.BackColor = System.Drawing.SystemColors.Control
        Me.FraImportInfo.Controls.Add(Me.dtmEndDate)
        Me.FraImportInfo.Controls.Add(Me.txtProgress)
        Me.FraImportInfo.Controls.Add(Me.cbUseTransacDate)
        Me.FraImportInfo.Controls.Add(Me.dtmLastImport)
        Me.FraImportInfo.Controls.Add(Me.Label1)
        Me.FraImportInfo.Controls.Add(Me.lblProgressLbl)
        Me.FraImportInfo.Controls.Add(Me.lblSourceFormat)
        Me.FraImportInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FraImportInfo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FraImportInfo.Location = New System.Drawing.Point(8, 53)
        Me.FraImportInfo.Name = "FraImportInfo"
        Me.FraImportInfo.Padding = New System.Windows.Forms.Padding(0)
        Me.FraImportInfo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FraImportInfo.Size = New System.Drawing.Size(630, 160)
        Me.FraImportInfo.TabIndex = 27
        Me.FraImportInfo.TabStop = False
        '
        'dtmLastImport
        '
        Me.dtmLastImport.HourFormat = VBP_Controls.ctlDateBox.HourFormatType.Format24Hour
        Me.dtmLastImport.Location = New System.Drawing.Point(151, 36)
        Me.dtmLastImport.MinuteChange = 0
        Me.dtmLastImport.MouseIcon = System.Windows.Forms.Cursors.IBeam
        Me.dtmLastImport.Name = "dtmLastImport"
        Me.dtmLastImport.SelLength = 0
        Me.dtmLastImport.SelStart = 0
        Me.dtmLastImport.SelText = ""
        Me.dtmLastImport.ShowCentury = True
        Me.dtmLastImport.ShowDateDrop = True
        Me.dtmLastImport.ShowSpinner = True
        Me.dtmLastImport.ShowTime = False
        Me.dtmLastImport.Size = New System.Drawing.Size(97, 20)
        Me.dtmLastImport.TabIndex = 16
        Me.dtmLastImport.ToolTip = ""
        Me.dtmLastImport.UseAMPM = False
        Me.dtmLastImport.Value = New Date(CType(0, Long))
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(252, 40)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(67, 17)
        Me.Label1.TabIndex = 25
        Me.Label1.Text = "Ending date"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblProgressLbl
        '
        Me.lblProgressLbl.BackColor = System.Drawing.SystemColors.Control
        Me.lblProgressLbl.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblProgressLbl.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProgressLbl.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblProgressLbl.Location = New System.Drawing.Point(144, 107)
        Me.lblProgressLbl.Name = "lblProgressLbl"
        Me.lblProgressLbl.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblProgressLbl.Size = New System.Drawing.Size(261, 17)
        Me.lblProgressLbl.TabIndex = 21
        Me.lblProgressLbl.Text = "Currently Working On"
        Me.lblProgressLbl.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.lblProgressLbl.Visible = False
        '
        'lblSourceFormat
        '
        Me.lblSourceFormat.BackColor = System.Drawing.SystemColors.Control
        Me.lblSourceFormat.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSourceFormat.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSourceFormat.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSourceFormat.Location = New System.Drawing.Point(25, 37)
        Me.lblSourceFormat.Name = "lblSourceFormat"
        Me.lblSourceFormat.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSourceFormat.Size = New System.Drawing.Size(119, 17)
        Me.lblSourceFormat.TabIndex = 20
        Me.lblSourceFormat.Text = "Date of Last Import"
        Me.lblSourceFormat.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cmdExit
        '
        Me.cmdExit.BackColor = System.Drawing.SystemColors.Control
        Me.cmdExit.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdExit.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdExit.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdExit.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdExit.Location = New System.Drawing.Point(515, 230)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdExit.Size = New System.Drawing.Size(54, 25)
        Me.cmdExit.TabIndex = 26
        Me.cmdExit.Text = "&Exit"
        Me.ToolTip1.SetToolTip(Me.cmdExit, "Exit the Import module")
        Me.cmdExit.UseVisualStyleBackColor = True
        '
        'cmdBegin
        '
        Me.cmdBegin.BackColor = System.Drawing.SystemColors.Control
        Me.cmdBegin.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdBegin.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdBegin.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdBegin.Location = New System.Drawing.Point(228, 230)
        Me.cmdBegin.Name = "cmdBegin"
        Me.cmdBegin.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdBegin.Size = New System.Drawing.Size(79, 25)
        Me.cmdBegin.TabIndex = 28
        Me.cmdBegin.Text = "&Begin"
        Me.cmdBegin.UseVisualStyleBackColor = True
        '
        'cmdDetailLog
        '
        Me.cmdDetailLog.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDetailLog.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdDetailLog.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDetailLog.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDetailLog.Location = New System.Drawing.Point(425, 230)
        Me.cmdDetailLog.Name = "cmdDetailLog"
        Me.cmdDetailLog.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdDetailLog.Size = New System.Drawing.Size(84, 25)
        Me.cmdDetailLog.TabIndex = 24
        Me.cmdDetailLog.Text = "Log &Details"
        Me.cmdDetailLog.UseVisualStyleBackColor = True
        Me.cmdDetailLog.Visible = False
        '
        'lblTitle
        '
        Me.lblTitle.BackColor = System.Drawing.SystemColors.Control
        Me.lblTitle.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTitle.Location = New System.Drawing.Point(3, 9)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTitle.Size = New System.Drawing.Size(635, 21)
        Me.lblTitle.TabIndex = 29
        Me.lblTitle.Text = "Import from QBI: Project/Job Costs"
        Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'cmdViewLog
        '
        Me.cmdViewLog.BackColor = System.Drawing.SystemColors.Control
        Me.cmdViewLog.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdViewLog.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdViewLog.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdViewLog.Location = New System.Drawing.Point(350, 230)
        Me.cmdViewLog.Name = "cmdViewLog"
        Me.cmdViewLog.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdViewLog.Size = New System.Drawing.Size(69, 25)
        Me.cmdViewLog.TabIndex = 30
        Me.cmdViewLog.Text = "&View Log"
        Me.cmdViewLog.UseVisualStyleBackColor = True
        Me.cmdViewLog.Visible = False
        '
        'QBIImportProjectCostsForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(656, 279)
        Me.Controls.Add(Me.cmdViewLog)
        Me.Controls.Add(Me.FraImportInfo)
        Me.Controls.Add(Me.cmdExit)
        Me.Controls.Add(Me.cmdBegin)
        Me.Controls.Add(Me.cmdDetailLog)
        Me.Controls.Add(Me.lblTitle)
        Me.Name = "QBIImportProjectCostsForm"
        Me.Text = "QBI Import Project Costs"
        Me.FraImportInfo.ResumeLayout(False)
        Me.FraImportInfo.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents dtmEndDate As VBP_Controls.ctlDateBox
    Public WithEvents txtProgress As System.Windows.Forms.TextBox
    Public WithEvents cbUseTransacDate As System.Windows.Forms.CheckBox
    Public WithEvents FraImportInfo As System.Windows.Forms.GroupBox
    Public WithEvents dtmLastImport As VBP_Controls.ctlDateBox
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents lblProgressLbl As System.Windows.Forms.Label
    Public WithEvents lblSourceFormat As System.Windows.Forms.Label
    Public WithEvents cmdExit As System.Windows.Forms.Button
    Public WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents cmdBegin As System.Windows.Forms.Button
    Public WithEvents cmdDetailLog As System.Windows.Forms.Button
    Public WithEvents lblTitle As System.Windows.Forms.Label
    Public WithEvents cmdViewLog As System.Windows.Forms.Button
End Class
