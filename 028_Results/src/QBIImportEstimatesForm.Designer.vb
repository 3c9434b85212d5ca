<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class QBIImportEstimatesForm
#Region "Windows Form Designer generated code "
    <System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If Not components Is Nothing Then
                    components.Dispose()
                End If
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Public WithEvents lblTitle As System.Windows.Forms.Label
    Public WithEvents cmdExit As System.Windows.Forms.Button
    Public WithEvents cmdViewLog As System.Windows.Forms.Button
    Public WithEvents cmdBegin As System.Windows.Forms.Button
    Public WithEvents cmdDetailLog As System.Windows.Forms.Button
    Public WithEvents FraImportInfo As System.Windows.Forms.GroupBox
    Public WithEvents cbOnlyInvoices As System.Windows.Forms.CheckBox
    Public WithEvents dtmEndDate As VBP_Controls.ctlDateBox
    Public WithEvents txtProgress As System.Windows.Forms.TextBox
    Public WithEvents cbUpdateProducts As System.Windows.Forms.CheckBox
    Public WithEvents frmPreProc As System.Windows.Forms.GroupBox
    Public WithEvents Check1 As System.Windows.Forms.CheckBox
    Public WithEvents Check2 As System.Windows.Forms.CheckBox
    Public WithEvents Check3 As System.Windows.Forms.CheckBox
    Public WithEvents cbPreprocess As System.Windows.Forms.CheckBox
    Public WithEvents cbUseTransacDate As System.Windows.Forms.CheckBox
    Public WithEvents cbJobsToProjects As System.Windows.Forms.CheckBox
    Public WithEvents dtmLastImport As VBP_Controls.ctlDateBox
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents lblProgressLbl As System.Windows.Forms.Label
    Public WithEvents lblSourceFormat As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.cmdExit = New System.Windows.Forms.Button()
        Me.cmdViewLog = New System.Windows.Forms.Button()
        Me.cmdBegin = New System.Windows.Forms.Button()
        Me.cmdDetailLog = New System.Windows.Forms.Button()
        Me.FraImportInfo = New System.Windows.Forms.GroupBox()
        Me.cbOnlyInvoices = New System.Windows.Forms.CheckBox()
        Me.dtmEndDate = New VBP_Controls.ctlDateBox()
        Me.txtProgress = New System.Windows.Forms.TextBox()
        Me.cbUpdateProducts = New System.Windows.Forms.CheckBox()
        Me.frmPreProc = New System.Windows.Forms.GroupBox()
        Me.Check1 = New System.Windows.Forms.CheckBox()
        Me.Check2 = New System.Windows.Forms.CheckBox()
        Me.Check3 = New System.Windows.Forms.CheckBox()
        Me.cbPreprocess = New System.Windows.Forms.CheckBox()
        Me.cbUseTransacDate = New System.Windows.Forms.CheckBox()
        Me.cbJobsToProjects = New System.Windows.Forms.CheckBox()
        Me.dtmLastImport = New VBP_Controls.ctlDateBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblProgressLbl = New System.Windows.Forms.Label()
        Me.lblSourceFormat = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.FraImportInfo.SuspendLayout()
        Me.frmPreProc.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblTitle
        '
        Me.lblTitle.BackColor = System.Drawing.SystemColors.Control
        Me.lblTitle.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTitle.Location = New System.Drawing.Point(2, 9)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTitle.Size = New System.Drawing.Size(635, 21)
        Me.lblTitle.TabIndex = 24
        Me.lblTitle.Text = "QBI Import: Estimates"
        Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'cmdExit
        '
        Me.cmdExit.BackColor = System.Drawing.SystemColors.Control
        Me.cmdExit.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdExit.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdExit.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdExit.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdExit.Location = New System.Drawing.Point(427, 263)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdExit.Size = New System.Drawing.Size(54, 25)
        Me.cmdExit.TabIndex = 27
        Me.cmdExit.Text = "&Exit"
        Me.cmdExit.UseVisualStyleBackColor = True
        '
        'cmdViewLog
        '
        Me.cmdViewLog.BackColor = System.Drawing.SystemColors.Control
        Me.cmdViewLog.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdViewLog.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdViewLog.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdViewLog.Location = New System.Drawing.Point(244, 263)
        Me.cmdViewLog.Name = "cmdViewLog"
        Me.cmdViewLog.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdViewLog.Size = New System.Drawing.Size(69, 25)
        Me.cmdViewLog.TabIndex = 26
        Me.cmdViewLog.Text = "&View Log"
        Me.cmdViewLog.UseVisualStyleBackColor = True
        Me.cmdViewLog.Visible = False
        '
        'cmdBegin
        '
        Me.cmdBegin.BackColor = System.Drawing.SystemColors.Control
        Me.cmdBegin.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdBegin.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdBegin.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdBegin.Location = New System.Drawing.Point(140, 263)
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
        Me.cmdDetailLog.Location = New System.Drawing.Point(326, 263)
        Me.cmdDetailLog.Name = "cmdDetailLog"
        Me.cmdDetailLog.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdDetailLog.Size = New System.Drawing.Size(85, 25)
        Me.cmdDetailLog.TabIndex = 25
        Me.cmdDetailLog.Text = "Log &Details"
        Me.cmdDetailLog.UseVisualStyleBackColor = True
        Me.cmdDetailLog.Visible = False
        '
        'FraImportInfo
        '
        Me.FraImportInfo.BackColor = System.Drawing.SystemColors.Control
        Me.FraImportInfo.Controls.Add(Me.cbOnlyInvoices)
        Me.FraImportInfo.Controls.Add(Me.dtmEndDate)
        Me.FraImportInfo.Controls.Add(Me.txtProgress)
        Me.FraImportInfo.Controls.Add(Me.cbUpdateProducts)
        Me.FraImportInfo.Controls.Add(Me.frmPreProc)
        Me.FraImportInfo.Controls.Add(Me.cbUseTransacDate)
        Me.FraImportInfo.Controls.Add(Me.cbJobsToProjects)
        Me.FraImportInfo.Controls.Add(Me.dtmLastImport)
        Me.FraImportInfo.Controls.Add(Me.Label1)
        Me.FraImportInfo.Controls.Add(Me.lblProgressLbl)
        Me.FraImportInfo.Controls.Add(Me.lblSourceFormat)
        Me.FraImportInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FraImportInfo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FraImportInfo.Location = New System.Drawing.Point(7, 54)
        Me.FraImportInfo.Name = "FraImportInfo"
        Me.FraImportInfo.Padding = New System.Windows.Forms.Padding(0)
        Me.FraImportInfo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FraImportInfo.Size = New System.Drawing.Size(630, 190)
        Me.FraImportInfo.TabIndex = 29
        Me.FraImportInfo.TabStop = False
        Me.FraImportInfo.Text = "In Use"
        '
        'cbOnlyInvoices
        '
        Me.cbOnlyInvoices.BackColor = System.Drawing.SystemColors.Control
        Me.cbOnlyInvoices.Cursor = System.Windows.Forms.Cursors.Default
        Me.cbOnlyInvoices.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbOnlyInvoices.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cbOnlyInvoices.Location = New System.Drawing.Point(273, 72)
        Me.cbOnlyInvoices.Name = "cbOnlyInvoices"
        Me.cbOnlyInvoices.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cbOnlyInvoices.Size = New System.Drawing.Size(137, 16)
        Me.cbOnlyInvoices.TabIndex = 27
        Me.cbOnlyInvoices.Text = "Test Only do Invoices"
        Me.cbOnlyInvoices.UseVisualStyleBackColor = True
        Me.cbOnlyInvoices.Visible = False
        '
        'dtmEndDate
        '
        Me.dtmEndDate.HourFormat = VBP_Controls.ctlDateBox.HourFormatType.Format12Hour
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
        Me.dtmEndDate.Value = New Date(0)
        '
        'txtProgress
        '
        Me.txtProgress.AcceptsReturn = True
        Me.txtProgress.BackColor = System.Drawing.SystemColors.Window
        Me.txtProgress.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtProgress.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtProgress.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtProgress.Location = New System.Drawing.Point(16, 162)
        Me.txtProgress.MaxLength = 0
        Me.txtProgress.Name = "txtProgress"
        Me.txtProgress.ReadOnly = True
        Me.txtProgress.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtProgress.Size = New System.Drawing.Size(497, 20)
        Me.txtProgress.TabIndex = 15
        Me.txtProgress.TabStop = False
        Me.txtProgress.Text = "txtProgress"
        '
        'cbUpdateProducts
        '
        Me.cbUpdateProducts.BackColor = System.Drawing.SystemColors.Control
        Me.cbUpdateProducts.Checked = True
        Me.cbUpdateProducts.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbUpdateProducts.Cursor = System.Windows.Forms.Cursors.Default
        Me.cbUpdateProducts.Enabled = False
        Me.cbUpdateProducts.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbUpdateProducts.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cbUpdateProducts.Location = New System.Drawing.Point(16, 118)
        Me.cbUpdateProducts.Name = "cbUpdateProducts"
        Me.cbUpdateProducts.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cbUpdateProducts.Size = New System.Drawing.Size(359, 16)
        Me.cbUpdateProducts.TabIndex = 14
        Me.cbUpdateProducts.Text = "Update Results products' quantities on hand from invoice line item sales"
        Me.cbUpdateProducts.UseVisualStyleBackColor = True
        Me.cbUpdateProducts.Visible = False
        '
        'frmPreProc
        '
        Me.frmPreProc.BackColor = System.Drawing.SystemColors.Control
        Me.frmPreProc.Controls.Add(Me.Check1)
        Me.frmPreProc.Controls.Add(Me.Check2)
        Me.frmPreProc.Controls.Add(Me.Check3)
        Me.frmPreProc.Controls.Add(Me.cbPreprocess)
        Me.frmPreProc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frmPreProc.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frmPreProc.Location = New System.Drawing.Point(466, 16)
        Me.frmPreProc.Name = "frmPreProc"
        Me.frmPreProc.Padding = New System.Windows.Forms.Padding(0)
        Me.frmPreProc.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.frmPreProc.Size = New System.Drawing.Size(161, 118)
        Me.frmPreProc.TabIndex = 9
        Me.frmPreProc.TabStop = False
        Me.frmPreProc.Text = "Pre-Processing Functions"
        '
        'Check1
        '
        Me.Check1.BackColor = System.Drawing.SystemColors.Control
        Me.Check1.Checked = True
        Me.Check1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Check1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Check1.Enabled = False
        Me.Check1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Check1.Location = New System.Drawing.Point(28, 55)
        Me.Check1.Name = "Check1"
        Me.Check1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Check1.Size = New System.Drawing.Size(124, 18)
        Me.Check1.TabIndex = 13
        Me.Check1.Text = "Validate Customers"
        Me.Check1.UseVisualStyleBackColor = True
        '
        'Check2
        '
        Me.Check2.BackColor = System.Drawing.SystemColors.Control
        Me.Check2.Checked = True
        Me.Check2.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Check2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Check2.Enabled = False
        Me.Check2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Check2.Location = New System.Drawing.Point(28, 75)
        Me.Check2.Name = "Check2"
        Me.Check2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Check2.Size = New System.Drawing.Size(111, 15)
        Me.Check2.TabIndex = 12
        Me.Check2.Text = "Validate Products"
        Me.Check2.UseVisualStyleBackColor = True
        '
        'Check3
        '
        Me.Check3.BackColor = System.Drawing.SystemColors.Control
        Me.Check3.Checked = True
        Me.Check3.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Check3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Check3.Enabled = False
        Me.Check3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Check3.Location = New System.Drawing.Point(28, 92)
        Me.Check3.Name = "Check3"
        Me.Check3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Check3.Size = New System.Drawing.Size(120, 15)
        Me.Check3.TabIndex = 11
        Me.Check3.Text = "Validate Terms"
        Me.Check3.UseVisualStyleBackColor = True
        '
        'cbPreprocess
        '
        Me.cbPreprocess.BackColor = System.Drawing.SystemColors.Control
        Me.cbPreprocess.Cursor = System.Windows.Forms.Cursors.Default
        Me.cbPreprocess.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbPreprocess.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cbPreprocess.Location = New System.Drawing.Point(15, 18)
        Me.cbPreprocess.Name = "cbPreprocess"
        Me.cbPreprocess.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cbPreprocess.Size = New System.Drawing.Size(124, 22)
        Me.cbPreprocess.TabIndex = 10
        Me.cbPreprocess.Text = "Do Preprocessing:"
        Me.cbPreprocess.UseVisualStyleBackColor = True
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
        Me.cbUseTransacDate.Text = "Use Transation Date instead of Modified Date"
        Me.cbUseTransacDate.UseVisualStyleBackColor = True
        '
        'cbJobsToProjects
        '
        Me.cbJobsToProjects.BackColor = System.Drawing.SystemColors.Control
        Me.cbJobsToProjects.Checked = True
        Me.cbJobsToProjects.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbJobsToProjects.Cursor = System.Windows.Forms.Cursors.Default
        Me.cbJobsToProjects.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbJobsToProjects.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cbJobsToProjects.Location = New System.Drawing.Point(16, 94)
        Me.cbJobsToProjects.Name = "cbJobsToProjects"
        Me.cbJobsToProjects.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cbJobsToProjects.Size = New System.Drawing.Size(259, 16)
        Me.cbJobsToProjects.TabIndex = 7
        Me.cbJobsToProjects.Text = "Use QB Job Names as Results Project Codes"
        Me.cbJobsToProjects.UseVisualStyleBackColor = True
        Me.cbJobsToProjects.Visible = False
        '
        'dtmLastImport
        '
        Me.dtmLastImport.HourFormat = VBP_Controls.ctlDateBox.HourFormatType.Format12Hour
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
        Me.dtmLastImport.Value = New Date(0)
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
        Me.lblProgressLbl.Location = New System.Drawing.Point(144, 145)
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
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(2, 30)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(635, 21)
        Me.Label2.TabIndex = 30
        Me.Label2.Text = "(New estimates only -- no updating)"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'QBIImportEstimatesForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(650, 302)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.FraImportInfo)
        Me.Controls.Add(Me.cmdExit)
        Me.Controls.Add(Me.cmdViewLog)
        Me.Controls.Add(Me.cmdBegin)
        Me.Controls.Add(Me.cmdDetailLog)
        Me.Controls.Add(Me.lblTitle)
        Me.Name = "QBIImportEstimatesForm"
        Me.Text = "QBIImportEstimatesForm"
        Me.FraImportInfo.ResumeLayout(False)
        Me.FraImportInfo.PerformLayout()
        Me.frmPreProc.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
#End Region
End Class
