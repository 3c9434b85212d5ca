<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class QBIImportProductsForm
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
    Public WithEvents cmdViewLogDet As System.Windows.Forms.Button
    Public WithEvents cmdViewLog As System.Windows.Forms.Button
    Public WithEvents cmdExit As System.Windows.Forms.Button
    Public WithEvents cbUpdateExisting As System.Windows.Forms.CheckBox
    Public WithEvents txtProgress As System.Windows.Forms.TextBox
    Public WithEvents txtLastImport As VBP_Controls.ctlDateBox
    Public WithEvents lblSynchText As System.Windows.Forms.Label
    Public WithEvents lblLastImport As System.Windows.Forms.Label
    Public WithEvents lblProgressLbl As System.Windows.Forms.Label
    Public WithEvents FraImportInfo As System.Windows.Forms.GroupBox
    Public WithEvents cmdBegin As System.Windows.Forms.Button
    Public WithEvents lblTitle As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdExit = New System.Windows.Forms.Button()
        Me.cmdViewLogDet = New System.Windows.Forms.Button()
        Me.cmdViewLog = New System.Windows.Forms.Button()
        Me.FraImportInfo = New System.Windows.Forms.GroupBox()
        Me.cbUpdateExisting = New System.Windows.Forms.CheckBox()
        Me.txtProgress = New System.Windows.Forms.TextBox()
        Me.txtLastImport = New VBP_Controls.ctlDateBox()
        Me.lblSynchText = New System.Windows.Forms.Label()
        Me.lblLastImport = New System.Windows.Forms.Label()
        Me.lblProgressLbl = New System.Windows.Forms.Label()
        Me.cmdBegin = New System.Windows.Forms.Button()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.FraImportInfo.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdExit
        '
        Me.cmdExit.BackColor = System.Drawing.SystemColors.Control
        Me.cmdExit.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdExit.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdExit.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdExit.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdExit.Location = New System.Drawing.Point(463, 205)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdExit.Size = New System.Drawing.Size(54, 25)
        Me.cmdExit.TabIndex = 4
        Me.cmdExit.Text = "&Exit"
        Me.ToolTip1.SetToolTip(Me.cmdExit, "Exit the Import module")
        Me.cmdExit.UseVisualStyleBackColor = True
        '
        'cmdViewLogDet
        '
        Me.cmdViewLogDet.BackColor = System.Drawing.SystemColors.Control
        Me.cmdViewLogDet.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdViewLogDet.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdViewLogDet.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdViewLogDet.Location = New System.Drawing.Point(328, 204)
        Me.cmdViewLogDet.Name = "cmdViewLogDet"
        Me.cmdViewLogDet.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdViewLogDet.Size = New System.Drawing.Size(95, 25)
        Me.cmdViewLogDet.TabIndex = 12
        Me.cmdViewLogDet.Text = "View &Details Log"
        Me.cmdViewLogDet.UseVisualStyleBackColor = True
        Me.cmdViewLogDet.Visible = False
        '
        'cmdViewLog
        '
        Me.cmdViewLog.BackColor = System.Drawing.SystemColors.Control
        Me.cmdViewLog.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdViewLog.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdViewLog.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdViewLog.Location = New System.Drawing.Point(220, 205)
        Me.cmdViewLog.Name = "cmdViewLog"
        Me.cmdViewLog.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdViewLog.Size = New System.Drawing.Size(84, 25)
        Me.cmdViewLog.TabIndex = 7
        Me.cmdViewLog.Text = "&View Log"
        Me.cmdViewLog.UseVisualStyleBackColor = True
        Me.cmdViewLog.Visible = False
        '
        'FraImportInfo
        '
        Me.FraImportInfo.BackColor = System.Drawing.SystemColors.Control
        Me.FraImportInfo.Controls.Add(Me.cbUpdateExisting)
        Me.FraImportInfo.Controls.Add(Me.txtProgress)
        Me.FraImportInfo.Controls.Add(Me.txtLastImport)
        Me.FraImportInfo.Controls.Add(Me.lblSynchText)
        Me.FraImportInfo.Controls.Add(Me.lblLastImport)
        Me.FraImportInfo.Controls.Add(Me.lblProgressLbl)
        Me.FraImportInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FraImportInfo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FraImportInfo.Location = New System.Drawing.Point(4, 56)
        Me.FraImportInfo.Name = "FraImportInfo"
        Me.FraImportInfo.Padding = New System.Windows.Forms.Padding(0)
        Me.FraImportInfo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FraImportInfo.Size = New System.Drawing.Size(533, 124)
        Me.FraImportInfo.TabIndex = 1
        Me.FraImportInfo.TabStop = False
        Me.FraImportInfo.Text = " Import Specifications "
        '
        'cbUpdateExisting
        '
        Me.cbUpdateExisting.BackColor = System.Drawing.SystemColors.Control
        Me.cbUpdateExisting.Checked = True
        Me.cbUpdateExisting.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbUpdateExisting.Cursor = System.Windows.Forms.Cursors.Default
        Me.cbUpdateExisting.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbUpdateExisting.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cbUpdateExisting.Location = New System.Drawing.Point(42, 52)
        Me.cbUpdateExisting.Name = "cbUpdateExisting"
        Me.cbUpdateExisting.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cbUpdateExisting.Size = New System.Drawing.Size(359, 21)
        Me.cbUpdateExisting.TabIndex = 10
        Me.cbUpdateExisting.Text = "Update existing products in Results (all except qty on hand)"
        Me.cbUpdateExisting.UseVisualStyleBackColor = True
        Me.cbUpdateExisting.Visible = False
        '
        'txtProgress
        '
        Me.txtProgress.AcceptsReturn = True
        Me.txtProgress.BackColor = System.Drawing.SystemColors.Window
        Me.txtProgress.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtProgress.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtProgress.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtProgress.Location = New System.Drawing.Point(108, 93)
        Me.txtProgress.MaxLength = 0
        Me.txtProgress.Name = "txtProgress"
        Me.txtProgress.ReadOnly = True
        Me.txtProgress.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtProgress.Size = New System.Drawing.Size(307, 20)
        Me.txtProgress.TabIndex = 8
        Me.txtProgress.TabStop = False
        Me.txtProgress.Text = "txtLastImport"
        '
        'txtLastImport
        '
        Me.txtLastImport.HourFormat = VBP_Controls.ctlDateBox.HourFormatType.Format24Hour
        Me.txtLastImport.Location = New System.Drawing.Point(157, 27)
        Me.txtLastImport.MinuteChange = 0
        Me.txtLastImport.MouseIcon = System.Windows.Forms.Cursors.IBeam
        Me.txtLastImport.Name = "txtLastImport"
        Me.txtLastImport.SelLength = 0
        Me.txtLastImport.SelStart = 0
        Me.txtLastImport.SelText = ""
        Me.txtLastImport.ShowCentury = True
        Me.txtLastImport.ShowDateDrop = True
        Me.txtLastImport.ShowSpinner = True
        Me.txtLastImport.ShowTime = False
        Me.txtLastImport.Size = New System.Drawing.Size(97, 20)
        Me.txtLastImport.TabIndex = 9
        Me.txtLastImport.ToolTip = ""
        Me.txtLastImport.UseAMPM = False
        Me.txtLastImport.Value = New Date(CType(0, Long))
        '
        'lblSynchText
        '
        Me.lblSynchText.BackColor = System.Drawing.SystemColors.Control
        Me.lblSynchText.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSynchText.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSynchText.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSynchText.Location = New System.Drawing.Point(266, 22)
        Me.lblSynchText.Name = "lblSynchText"
        Me.lblSynchText.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSynchText.Size = New System.Drawing.Size(264, 27)
        Me.lblSynchText.TabIndex = 11
        Me.lblSynchText.Text = "Goes through ALL the QuickBooks items and updates the Results Quantities on Hand"
        Me.lblSynchText.Visible = False
        '
        'lblLastImport
        '
        Me.lblLastImport.BackColor = System.Drawing.SystemColors.Control
        Me.lblLastImport.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblLastImport.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLastImport.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLastImport.Location = New System.Drawing.Point(10, 29)
        Me.lblLastImport.Name = "lblLastImport"
        Me.lblLastImport.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblLastImport.Size = New System.Drawing.Size(139, 17)
        Me.lblLastImport.TabIndex = 3
        Me.lblLastImport.Text = "Date of Last Import"
        Me.lblLastImport.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblProgressLbl
        '
        Me.lblProgressLbl.BackColor = System.Drawing.SystemColors.Control
        Me.lblProgressLbl.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblProgressLbl.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProgressLbl.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblProgressLbl.Location = New System.Drawing.Point(136, 76)
        Me.lblProgressLbl.Name = "lblProgressLbl"
        Me.lblProgressLbl.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblProgressLbl.Size = New System.Drawing.Size(261, 17)
        Me.lblProgressLbl.TabIndex = 2
        Me.lblProgressLbl.Text = "Currently Working On"
        Me.lblProgressLbl.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.lblProgressLbl.Visible = False
        '
        'cmdBegin
        '
        Me.cmdBegin.BackColor = System.Drawing.SystemColors.Control
        Me.cmdBegin.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdBegin.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdBegin.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdBegin.Location = New System.Drawing.Point(108, 204)
        Me.cmdBegin.Name = "cmdBegin"
        Me.cmdBegin.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdBegin.Size = New System.Drawing.Size(84, 25)
        Me.cmdBegin.TabIndex = 0
        Me.cmdBegin.Text = "&Begin"
        Me.cmdBegin.UseVisualStyleBackColor = True
        '
        'lblTitle
        '
        Me.lblTitle.BackColor = System.Drawing.SystemColors.Control
        Me.lblTitle.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTitle.Location = New System.Drawing.Point(0, 18)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTitle.Size = New System.Drawing.Size(550, 21)
        Me.lblTitle.TabIndex = 6
        Me.lblTitle.Text = "QBI Import: Products / Items"
        Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'QBIImportProductsForm
        '
        Me.AcceptButton = Me.cmdViewLogDet
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.cmdExit
        Me.ClientSize = New System.Drawing.Size(549, 238)
        Me.Controls.Add(Me.cmdViewLogDet)
        Me.Controls.Add(Me.cmdViewLog)
        Me.Controls.Add(Me.cmdExit)
        Me.Controls.Add(Me.FraImportInfo)
        Me.Controls.Add(Me.cmdBegin)
        Me.Controls.Add(Me.lblTitle)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Location = New System.Drawing.Point(3, 22)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "QBIImportProductsForm"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "QBI Import Products"
        Me.FraImportInfo.ResumeLayout(False)
        Me.FraImportInfo.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
#End Region 
End Class
