<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class QBIImportPaymentsForm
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
	Public WithEvents Command1 As System.Windows.Forms.Button
	Public WithEvents cmdViewLog As System.Windows.Forms.Button
	Public WithEvents cmdExit As System.Windows.Forms.Button
	Public WithEvents cbJobsToProjects As System.Windows.Forms.CheckBox
	Public WithEvents cbSkipCreditMemos As System.Windows.Forms.CheckBox
	Public WithEvents cbPreprocess As System.Windows.Forms.CheckBox
	Public WithEvents Check3 As System.Windows.Forms.CheckBox
	Public WithEvents Check2 As System.Windows.Forms.CheckBox
	Public WithEvents Check1 As System.Windows.Forms.CheckBox
	Public WithEvents frmPreProc As System.Windows.Forms.GroupBox
	Public WithEvents cbUpdateProducts As System.Windows.Forms.CheckBox
	Public WithEvents txtProgress As System.Windows.Forms.TextBox
	Public WithEvents lblSourceFormat As System.Windows.Forms.Label
	Public WithEvents lblProgressLbl As System.Windows.Forms.Label
	Public WithEvents FraImportInfo As System.Windows.Forms.GroupBox
	Public WithEvents cmdBegin As System.Windows.Forms.Button
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents lblTitle As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.cmdExit = New System.Windows.Forms.Button()
		Me.cmdViewLogDet = New System.Windows.Forms.Button()
		Me.Command1 = New System.Windows.Forms.Button()
		Me.cmdViewLog = New System.Windows.Forms.Button()
		Me.FraImportInfo = New System.Windows.Forms.GroupBox()
		Me.lblOnlyContactIDs = New System.Windows.Forms.Label()
		Me.txtOnlyContactIDs = New System.Windows.Forms.TextBox()
		Me.cbUseTransacDate = New System.Windows.Forms.CheckBox()
		Me.dtmEndDate = New VBP_Controls.ctlDateBox()
		Me.Label2 = New System.Windows.Forms.Label()
		Me.txtLastImport = New VBP_Controls.ctlDateBox()
		Me.cbJobsToProjects = New System.Windows.Forms.CheckBox()
		Me.cbSkipCreditMemos = New System.Windows.Forms.CheckBox()
		Me.frmPreProc = New System.Windows.Forms.GroupBox()
		Me.cbPreprocess = New System.Windows.Forms.CheckBox()
		Me.Check3 = New System.Windows.Forms.CheckBox()
		Me.Check2 = New System.Windows.Forms.CheckBox()
		Me.Check1 = New System.Windows.Forms.CheckBox()
		Me.cbUpdateProducts = New System.Windows.Forms.CheckBox()
		Me.txtProgress = New System.Windows.Forms.TextBox()
		Me.lblSourceFormat = New System.Windows.Forms.Label()
		Me.lblProgressLbl = New System.Windows.Forms.Label()
		Me.cmdBegin = New System.Windows.Forms.Button()
		Me.Label1 = New System.Windows.Forms.Label()
		Me.lblTitle = New System.Windows.Forms.Label()
		Me.FraImportInfo.SuspendLayout()
		Me.frmPreProc.SuspendLayout()
		Me.SuspendLayout()
		'
		'cmdExit
		'
		Me.cmdExit.BackColor = System.Drawing.SystemColors.Control
		Me.cmdExit.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdExit.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.cmdExit.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdExit.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdExit.Location = New System.Drawing.Point(460, 297)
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
		Me.cmdViewLogDet.Location = New System.Drawing.Point(353, 297)
		Me.cmdViewLogDet.Name = "cmdViewLogDet"
		Me.cmdViewLogDet.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdViewLogDet.Size = New System.Drawing.Size(95, 25)
		Me.cmdViewLogDet.TabIndex = 18
		Me.cmdViewLogDet.Text = "View &Details Log"
		Me.cmdViewLogDet.UseVisualStyleBackColor = True
		Me.cmdViewLogDet.Visible = False
		'
		'Command1
		'
		Me.Command1.BackColor = System.Drawing.SystemColors.Control
		Me.Command1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Command1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Command1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Command1.Location = New System.Drawing.Point(46, 297)
		Me.Command1.Name = "Command1"
		Me.Command1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Command1.Size = New System.Drawing.Size(84, 25)
		Me.Command1.TabIndex = 17
		Me.Command1.Text = "Test"
		Me.Command1.UseVisualStyleBackColor = True
		Me.Command1.Visible = False
		'
		'cmdViewLog
		'
		Me.cmdViewLog.BackColor = System.Drawing.SystemColors.Control
		Me.cmdViewLog.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdViewLog.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdViewLog.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdViewLog.Location = New System.Drawing.Point(252, 297)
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
		Me.FraImportInfo.Controls.Add(Me.lblOnlyContactIDs)
		Me.FraImportInfo.Controls.Add(Me.txtOnlyContactIDs)
		Me.FraImportInfo.Controls.Add(Me.cbUseTransacDate)
		Me.FraImportInfo.Controls.Add(Me.dtmEndDate)
		Me.FraImportInfo.Controls.Add(Me.Label2)
		Me.FraImportInfo.Controls.Add(Me.txtLastImport)
		Me.FraImportInfo.Controls.Add(Me.cbJobsToProjects)
		Me.FraImportInfo.Controls.Add(Me.cbSkipCreditMemos)
		Me.FraImportInfo.Controls.Add(Me.frmPreProc)
		Me.FraImportInfo.Controls.Add(Me.cbUpdateProducts)
		Me.FraImportInfo.Controls.Add(Me.txtProgress)
		Me.FraImportInfo.Controls.Add(Me.lblSourceFormat)
		Me.FraImportInfo.Controls.Add(Me.lblProgressLbl)
		Me.FraImportInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FraImportInfo.ForeColor = System.Drawing.SystemColors.ControlText
		Me.FraImportInfo.Location = New System.Drawing.Point(4, 63)
		Me.FraImportInfo.Name = "FraImportInfo"
		Me.FraImportInfo.Padding = New System.Windows.Forms.Padding(0)
		Me.FraImportInfo.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.FraImportInfo.Size = New System.Drawing.Size(593, 228)
		Me.FraImportInfo.TabIndex = 1
		Me.FraImportInfo.TabStop = False
		Me.FraImportInfo.Text = " Import Specifications "
		'
		'lblOnlyContactIDs
		'
		Me.lblOnlyContactIDs.BackColor = System.Drawing.SystemColors.Control
		Me.lblOnlyContactIDs.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblOnlyContactIDs.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblOnlyContactIDs.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblOnlyContactIDs.Location = New System.Drawing.Point(8, 49)
		Me.lblOnlyContactIDs.Name = "lblOnlyContactIDs"
		Me.lblOnlyContactIDs.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblOnlyContactIDs.Size = New System.Drawing.Size(169, 17)
		Me.lblOnlyContactIDs.TabIndex = 31
		Me.lblOnlyContactIDs.Text = "Only Contact IDs or Compare File"
		Me.lblOnlyContactIDs.TextAlign = System.Drawing.ContentAlignment.TopRight
		Me.lblOnlyContactIDs.Visible = False
		'
		'txtOnlyContactIDs
		'
		Me.txtOnlyContactIDs.AcceptsReturn = True
		Me.txtOnlyContactIDs.BackColor = System.Drawing.SystemColors.Window
		Me.txtOnlyContactIDs.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtOnlyContactIDs.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtOnlyContactIDs.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtOnlyContactIDs.Location = New System.Drawing.Point(183, 46)
		Me.txtOnlyContactIDs.MaxLength = 0
		Me.txtOnlyContactIDs.Name = "txtOnlyContactIDs"
		Me.txtOnlyContactIDs.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtOnlyContactIDs.Size = New System.Drawing.Size(235, 20)
		Me.txtOnlyContactIDs.TabIndex = 30
		Me.txtOnlyContactIDs.TabStop = False
		Me.txtOnlyContactIDs.Text = "996345"
		Me.txtOnlyContactIDs.Visible = False
		'
		'cbUseTransacDate
		'
		Me.cbUseTransacDate.BackColor = System.Drawing.SystemColors.Control
		Me.cbUseTransacDate.Cursor = System.Windows.Forms.Cursors.Default
		Me.cbUseTransacDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cbUseTransacDate.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cbUseTransacDate.Location = New System.Drawing.Point(14, 72)
		Me.cbUseTransacDate.Name = "cbUseTransacDate"
		Me.cbUseTransacDate.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cbUseTransacDate.Size = New System.Drawing.Size(251, 16)
		Me.cbUseTransacDate.TabIndex = 29
		Me.cbUseTransacDate.Text = "Use Transation Date instead of Modified Date"
		Me.cbUseTransacDate.UseVisualStyleBackColor = True
		'
		'dtmEndDate
		'
		Me.dtmEndDate.HourFormat = VBP_Controls.ctlDateBox.HourFormatType.Format12Hour
		Me.dtmEndDate.Location = New System.Drawing.Point(331, 20)
		Me.dtmEndDate.Margin = New System.Windows.Forms.Padding(6, 5, 6, 5)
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
		Me.dtmEndDate.Size = New System.Drawing.Size(84, 25)
		Me.dtmEndDate.TabIndex = 28
		Me.dtmEndDate.ToolTip = ""
		Me.dtmEndDate.UseAMPM = False
		Me.dtmEndDate.Value = New Date(CType(0, Long))
		'
		'Label2
		'
		Me.Label2.BackColor = System.Drawing.SystemColors.Control
		Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label2.Location = New System.Drawing.Point(246, 25)
		Me.Label2.Name = "Label2"
		Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label2.Size = New System.Drawing.Size(76, 12)
		Me.Label2.TabIndex = 27
		Me.Label2.Text = "Ending date"
		Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'txtLastImport
		'
		Me.txtLastImport.HourFormat = VBP_Controls.ctlDateBox.HourFormatType.Format12Hour
		Me.txtLastImport.Location = New System.Drawing.Point(151, 20)
		Me.txtLastImport.Margin = New System.Windows.Forms.Padding(4)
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
		Me.txtLastImport.Size = New System.Drawing.Size(83, 25)
		Me.txtLastImport.TabIndex = 22
		Me.txtLastImport.ToolTip = ""
		Me.txtLastImport.UseAMPM = False
		Me.txtLastImport.Value = New Date(CType(0, Long))
		'
		'cbJobsToProjects
		'
		Me.cbJobsToProjects.BackColor = System.Drawing.SystemColors.Control
		Me.cbJobsToProjects.Checked = True
		Me.cbJobsToProjects.CheckState = System.Windows.Forms.CheckState.Checked
		Me.cbJobsToProjects.Cursor = System.Windows.Forms.Cursors.Default
		Me.cbJobsToProjects.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cbJobsToProjects.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cbJobsToProjects.Location = New System.Drawing.Point(14, 91)
		Me.cbJobsToProjects.Name = "cbJobsToProjects"
		Me.cbJobsToProjects.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cbJobsToProjects.Size = New System.Drawing.Size(259, 17)
		Me.cbJobsToProjects.TabIndex = 21
		Me.cbJobsToProjects.Text = "Use QB Job Names as Results Project Codes"
		Me.cbJobsToProjects.UseVisualStyleBackColor = True
		Me.cbJobsToProjects.Visible = False
		'
		'cbSkipCreditMemos
		'
		Me.cbSkipCreditMemos.BackColor = System.Drawing.SystemColors.Control
		Me.cbSkipCreditMemos.Cursor = System.Windows.Forms.Cursors.Default
		Me.cbSkipCreditMemos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cbSkipCreditMemos.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cbSkipCreditMemos.Location = New System.Drawing.Point(14, 134)
		Me.cbSkipCreditMemos.Name = "cbSkipCreditMemos"
		Me.cbSkipCreditMemos.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cbSkipCreditMemos.Size = New System.Drawing.Size(171, 18)
		Me.cbSkipCreditMemos.TabIndex = 20
		Me.cbSkipCreditMemos.Text = "Testing: Skip credit memos"
		Me.cbSkipCreditMemos.UseVisualStyleBackColor = True
		'
		'frmPreProc
		'
		Me.frmPreProc.BackColor = System.Drawing.SystemColors.Control
		Me.frmPreProc.Controls.Add(Me.cbPreprocess)
		Me.frmPreProc.Controls.Add(Me.Check3)
		Me.frmPreProc.Controls.Add(Me.Check2)
		Me.frmPreProc.Controls.Add(Me.Check1)
		Me.frmPreProc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.frmPreProc.ForeColor = System.Drawing.SystemColors.ControlText
		Me.frmPreProc.Location = New System.Drawing.Point(424, 16)
		Me.frmPreProc.Name = "frmPreProc"
		Me.frmPreProc.Padding = New System.Windows.Forms.Padding(0)
		Me.frmPreProc.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.frmPreProc.Size = New System.Drawing.Size(161, 118)
		Me.frmPreProc.TabIndex = 11
		Me.frmPreProc.TabStop = False
		Me.frmPreProc.Text = "Pre-Processing Functions"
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
		Me.cbPreprocess.Size = New System.Drawing.Size(124, 16)
		Me.cbPreprocess.TabIndex = 15
		Me.cbPreprocess.Text = "Do Preprocessing:"
		Me.cbPreprocess.UseVisualStyleBackColor = True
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
		Me.Check3.Location = New System.Drawing.Point(28, 85)
		Me.Check3.Name = "Check3"
		Me.Check3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Check3.Size = New System.Drawing.Size(120, 17)
		Me.Check3.TabIndex = 14
		Me.Check3.Text = "Validate gibberish"
		Me.Check3.UseVisualStyleBackColor = True
		Me.Check3.Visible = False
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
		Me.Check2.Location = New System.Drawing.Point(28, 68)
		Me.Check2.Name = "Check2"
		Me.Check2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Check2.Size = New System.Drawing.Size(111, 17)
		Me.Check2.TabIndex = 13
		Me.Check2.Text = "Validate Invoices"
		Me.Check2.UseVisualStyleBackColor = True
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
		Me.Check1.Location = New System.Drawing.Point(28, 48)
		Me.Check1.Name = "Check1"
		Me.Check1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Check1.Size = New System.Drawing.Size(124, 20)
		Me.Check1.TabIndex = 12
		Me.Check1.Text = "Validate Customers"
		Me.Check1.UseVisualStyleBackColor = True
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
		Me.cbUpdateProducts.Location = New System.Drawing.Point(14, 111)
		Me.cbUpdateProducts.Name = "cbUpdateProducts"
		Me.cbUpdateProducts.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cbUpdateProducts.Size = New System.Drawing.Size(363, 16)
		Me.cbUpdateProducts.TabIndex = 10
		Me.cbUpdateProducts.Text = "Update Results invoice amounts due and amounts collected fields"
		Me.cbUpdateProducts.UseVisualStyleBackColor = True
		'
		'txtProgress
		'
		Me.txtProgress.AcceptsReturn = True
		Me.txtProgress.BackColor = System.Drawing.SystemColors.Window
		Me.txtProgress.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtProgress.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtProgress.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtProgress.Location = New System.Drawing.Point(10, 172)
		Me.txtProgress.MaxLength = 0
		Me.txtProgress.Multiline = True
		Me.txtProgress.Name = "txtProgress"
		Me.txtProgress.ReadOnly = True
		Me.txtProgress.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtProgress.Size = New System.Drawing.Size(519, 33)
		Me.txtProgress.TabIndex = 8
		Me.txtProgress.TabStop = False
		Me.txtProgress.Text = "txtLastImport"
		'
		'lblSourceFormat
		'
		Me.lblSourceFormat.BackColor = System.Drawing.SystemColors.Control
		Me.lblSourceFormat.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblSourceFormat.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblSourceFormat.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblSourceFormat.Location = New System.Drawing.Point(25, 25)
		Me.lblSourceFormat.Name = "lblSourceFormat"
		Me.lblSourceFormat.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblSourceFormat.Size = New System.Drawing.Size(119, 17)
		Me.lblSourceFormat.TabIndex = 3
		Me.lblSourceFormat.Text = "Date of Last Import"
		Me.lblSourceFormat.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'lblProgressLbl
		'
		Me.lblProgressLbl.BackColor = System.Drawing.SystemColors.Control
		Me.lblProgressLbl.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblProgressLbl.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblProgressLbl.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblProgressLbl.Location = New System.Drawing.Point(71, 155)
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
		Me.cmdBegin.Location = New System.Drawing.Point(148, 297)
		Me.cmdBegin.Name = "cmdBegin"
		Me.cmdBegin.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdBegin.Size = New System.Drawing.Size(84, 25)
		Me.cmdBegin.TabIndex = 0
		Me.cmdBegin.Text = "&Begin"
		Me.cmdBegin.UseVisualStyleBackColor = True
		'
		'Label1
		'
		Me.Label1.BackColor = System.Drawing.SystemColors.Control
		Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label1.Location = New System.Drawing.Point(0, 39)
		Me.Label1.Name = "Label1"
		Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label1.Size = New System.Drawing.Size(539, 21)
		Me.Label1.TabIndex = 16
		Me.Label1.Text = "(New payments only -- previously imported payments will not be updated)"
		Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopCenter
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
		Me.lblTitle.Size = New System.Drawing.Size(632, 21)
		Me.lblTitle.TabIndex = 6
		Me.lblTitle.Text = "QBI Import: Payment and Credits"
		Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.TopCenter
		'
		'QBIImportPaymentsForm
		'
		Me.AcceptButton = Me.cmdViewLogDet
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.CancelButton = Me.cmdExit
		Me.ClientSize = New System.Drawing.Size(629, 334)
		Me.Controls.Add(Me.cmdViewLogDet)
		Me.Controls.Add(Me.Command1)
		Me.Controls.Add(Me.cmdViewLog)
		Me.Controls.Add(Me.cmdExit)
		Me.Controls.Add(Me.FraImportInfo)
		Me.Controls.Add(Me.cmdBegin)
		Me.Controls.Add(Me.Label1)
		Me.Controls.Add(Me.lblTitle)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
		Me.Location = New System.Drawing.Point(3, 22)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "QBIImportPaymentsForm"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "QBI Import Payments"
		Me.FraImportInfo.ResumeLayout(False)
		Me.FraImportInfo.PerformLayout()
		Me.frmPreProc.ResumeLayout(False)
		Me.ResumeLayout(False)

	End Sub
	Public WithEvents txtLastImport As VBP_Controls.ctlDateBox
    Public WithEvents dtmEndDate As VBP_Controls.ctlDateBox
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents cbUseTransacDate As System.Windows.Forms.CheckBox
    Public WithEvents lblOnlyContactIDs As System.Windows.Forms.Label
    Public WithEvents txtOnlyContactIDs As System.Windows.Forms.TextBox
#End Region
End Class
