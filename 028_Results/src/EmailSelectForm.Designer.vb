<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class EmailSelectForm
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()>
Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()>
Protected Overloads Overrides Sub Dispose(Disposing As Boolean)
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
	Public WithEvents chkAllDates As System.Windows.Forms.CheckBox
	Public WithEvents dtmStartDate As VBP_Controls.ctlDateBox
	Public WithEvents dtmEndDate As VBP_Controls.ctlDateBox
	Public WithEvents lblStarting As System.Windows.Forms.Label
	Public WithEvents lblEnding As System.Windows.Forms.Label
	Public WithEvents fraDateRange As System.Windows.Forms.Panel
	Public WithEvents chkSearchSubFolders As System.Windows.Forms.CheckBox
	Public WithEvents cboDefaultOutlookDB As System.Windows.Forms.ComboBox
	Public WithEvents grdFolders As AxMSFlexGridLib.AxMSFlexGrid
	Public WithEvents lblOutlookDB As System.Windows.Forms.Label
	Public WithEvents fraFolders As System.Windows.Forms.GroupBox
	Public WithEvents txtEmailAddr As System.Windows.Forms.TextBox
	Public WithEvents grdEmailAddr As AxMSFlexGridLib.AxMSFlexGrid
	Public WithEvents cmdExit As System.Windows.Forms.Button
	Public WithEvents cmdProcess As System.Windows.Forms.Button
	Public WithEvents Images As System.Windows.Forms.ImageList
	Public WithEvents _LblInstructions_2 As System.Windows.Forms.Label
	Public WithEvents _LblInstructions_1 As System.Windows.Forms.Label
	Public WithEvents _LblInstructions_0 As System.Windows.Forms.Label
	Public WithEvents lblTitle As System.Windows.Forms.Label
	Public WithEvents LblInstructions As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()>
Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EmailSelectForm))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.chkAllDates = New System.Windows.Forms.CheckBox()
		Me.fraDateRange = New System.Windows.Forms.Panel()
		Me.dtmStartDate = New VBP_Controls.ctlDateBox()
		Me.dtmEndDate = New VBP_Controls.ctlDateBox()
		Me.lblStarting = New System.Windows.Forms.Label()
		Me.lblEnding = New System.Windows.Forms.Label()
		Me.fraFolders = New System.Windows.Forms.GroupBox()
		Me.chkSearchSubFolders = New System.Windows.Forms.CheckBox()
		Me.cboDefaultOutlookDB = New System.Windows.Forms.ComboBox()
		Me.grdFolders = New AxMSFlexGridLib.AxMSFlexGrid()
		Me.lblOutlookDB = New System.Windows.Forms.Label()
		Me.txtEmailAddr = New System.Windows.Forms.TextBox()
		Me.grdEmailAddr = New AxMSFlexGridLib.AxMSFlexGrid()
		Me.cmdExit = New System.Windows.Forms.Button()
		Me.cmdProcess = New System.Windows.Forms.Button()
		Me.Images = New System.Windows.Forms.ImageList(Me.components)
		Me._LblInstructions_2 = New System.Windows.Forms.Label()
		Me._LblInstructions_1 = New System.Windows.Forms.Label()
		Me._LblInstructions_0 = New System.Windows.Forms.Label()
		Me.lblTitle = New System.Windows.Forms.Label()
		Me.LblInstructions = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
		Me.fraDateRange.SuspendLayout()
		Me.fraFolders.SuspendLayout()
		CType(Me.grdFolders, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.grdEmailAddr, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.LblInstructions, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'chkAllDates
		'
		Me.chkAllDates.BackColor = System.Drawing.SystemColors.Control
		Me.chkAllDates.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkAllDates.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkAllDates.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkAllDates.Location = New System.Drawing.Point(16, 58)
		Me.chkAllDates.Name = "chkAllDates"
		Me.chkAllDates.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkAllDates.Size = New System.Drawing.Size(169, 16)
		Me.chkAllDates.TabIndex = 19
		Me.chkAllDates.Text = "Check All Dates?"
		Me.chkAllDates.UseVisualStyleBackColor = True
		'
		'fraDateRange
		'
		Me.fraDateRange.BackColor = System.Drawing.SystemColors.Control
		Me.fraDateRange.Controls.Add(Me.dtmStartDate)
		Me.fraDateRange.Controls.Add(Me.dtmEndDate)
		Me.fraDateRange.Controls.Add(Me.lblStarting)
		Me.fraDateRange.Controls.Add(Me.lblEnding)
		Me.fraDateRange.Cursor = System.Windows.Forms.Cursors.Default
		Me.fraDateRange.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraDateRange.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraDateRange.Location = New System.Drawing.Point(10, 76)
		Me.fraDateRange.Name = "fraDateRange"
		Me.fraDateRange.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraDateRange.Size = New System.Drawing.Size(483, 22)
		Me.fraDateRange.TabIndex = 14
		Me.fraDateRange.Text = "Frame1"
		'
		'dtmStartDate
		'
		Me.dtmStartDate.HourFormat = VBP_Controls.ctlDateBox.HourFormatType.Format12Hour
		Me.dtmStartDate.Location = New System.Drawing.Point(127, 1)
		Me.dtmStartDate.MinuteChange = 0
		Me.dtmStartDate.MouseIcon = System.Windows.Forms.Cursors.IBeam
		Me.dtmStartDate.Name = "dtmStartDate"
		Me.dtmStartDate.SelLength = 0
		Me.dtmStartDate.SelStart = 0
		Me.dtmStartDate.SelText = ""
		Me.dtmStartDate.ShowCentury = True
		Me.dtmStartDate.ShowDateDrop = True
		Me.dtmStartDate.ShowSpinner = True
		Me.dtmStartDate.ShowTime = False
		Me.dtmStartDate.Size = New System.Drawing.Size(97, 20)
		Me.dtmStartDate.TabIndex = 15
		Me.dtmStartDate.ToolTip = ""
		Me.dtmStartDate.UseAMPM = False
		Me.dtmStartDate.Value = New Date(CType(0, Long))
		'
		'dtmEndDate
		'
		Me.dtmEndDate.HourFormat = VBP_Controls.ctlDateBox.HourFormatType.Format12Hour
		Me.dtmEndDate.Location = New System.Drawing.Point(378, 1)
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
		Me.dtmEndDate.TabIndex = 16
		Me.dtmEndDate.ToolTip = ""
		Me.dtmEndDate.UseAMPM = False
		Me.dtmEndDate.Value = New Date(CType(0, Long))
		'
		'lblStarting
		'
		Me.lblStarting.BackColor = System.Drawing.SystemColors.Control
		Me.lblStarting.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblStarting.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblStarting.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblStarting.Location = New System.Drawing.Point(-21, 3)
		Me.lblStarting.Name = "lblStarting"
		Me.lblStarting.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblStarting.Size = New System.Drawing.Size(145, 17)
		Me.lblStarting.TabIndex = 18
		Me.lblStarting.Text = "Starting Date (inclusive): "
		Me.lblStarting.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'lblEnding
		'
		Me.lblEnding.BackColor = System.Drawing.SystemColors.Control
		Me.lblEnding.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblEnding.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblEnding.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblEnding.Location = New System.Drawing.Point(259, 3)
		Me.lblEnding.Name = "lblEnding"
		Me.lblEnding.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblEnding.Size = New System.Drawing.Size(117, 17)
		Me.lblEnding.TabIndex = 17
		Me.lblEnding.Text = "Ending Date (inclusive): "
		Me.lblEnding.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'fraFolders
		'
		Me.fraFolders.BackColor = System.Drawing.SystemColors.Control
		Me.fraFolders.Controls.Add(Me.chkSearchSubFolders)
		Me.fraFolders.Controls.Add(Me.cboDefaultOutlookDB)
		Me.fraFolders.Controls.Add(Me.grdFolders)
		Me.fraFolders.Controls.Add(Me.lblOutlookDB)
		Me.fraFolders.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraFolders.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraFolders.Location = New System.Drawing.Point(17, 341)
		Me.fraFolders.Name = "fraFolders"
		Me.fraFolders.Padding = New System.Windows.Forms.Padding(0)
		Me.fraFolders.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraFolders.Size = New System.Drawing.Size(459, 270)
		Me.fraFolders.TabIndex = 10
		Me.fraFolders.TabStop = False
		Me.fraFolders.Text = "Email Folders to Search"
		'
		'chkSearchSubFolders
		'
		Me.chkSearchSubFolders.BackColor = System.Drawing.SystemColors.Control
		Me.chkSearchSubFolders.Checked = True
		Me.chkSearchSubFolders.CheckState = System.Windows.Forms.CheckState.Checked
		Me.chkSearchSubFolders.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkSearchSubFolders.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkSearchSubFolders.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkSearchSubFolders.Location = New System.Drawing.Point(31, 248)
		Me.chkSearchSubFolders.Name = "chkSearchSubFolders"
		Me.chkSearchSubFolders.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkSearchSubFolders.Size = New System.Drawing.Size(106, 19)
		Me.chkSearchSubFolders.TabIndex = 20
		Me.chkSearchSubFolders.Text = "Search subfolders"
		Me.chkSearchSubFolders.UseVisualStyleBackColor = True
		'
		'cboDefaultOutlookDB
		'
		Me.cboDefaultOutlookDB.BackColor = System.Drawing.SystemColors.Window
		Me.cboDefaultOutlookDB.Cursor = System.Windows.Forms.Cursors.Default
		Me.cboDefaultOutlookDB.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cboDefaultOutlookDB.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboDefaultOutlookDB.Location = New System.Drawing.Point(124, 36)
		Me.cboDefaultOutlookDB.Name = "cboDefaultOutlookDB"
		Me.cboDefaultOutlookDB.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cboDefaultOutlookDB.Size = New System.Drawing.Size(211, 21)
		Me.cboDefaultOutlookDB.TabIndex = 13
		'
		'grdFolders
		'
		Me.grdFolders.Location = New System.Drawing.Point(31, 65)
		Me.grdFolders.Name = "grdFolders"
		Me.grdFolders.OcxState = CType(resources.GetObject("grdFolders.OcxState"), System.Windows.Forms.AxHost.State)
		Me.grdFolders.Size = New System.Drawing.Size(400, 183)
		Me.grdFolders.TabIndex = 12
		'
		'lblOutlookDB
		'
		Me.lblOutlookDB.AutoSize = True
		Me.lblOutlookDB.BackColor = System.Drawing.SystemColors.Control
		Me.lblOutlookDB.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblOutlookDB.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblOutlookDB.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblOutlookDB.Location = New System.Drawing.Point(34, 18)
		Me.lblOutlookDB.Name = "lblOutlookDB"
		Me.lblOutlookDB.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblOutlookDB.Size = New System.Drawing.Size(365, 13)
		Me.lblOutlookDB.TabIndex = 11
		Me.lblOutlookDB.Text = "For Outlook Users with multiple databases, select database to be searched: "
		Me.lblOutlookDB.TextAlign = System.Drawing.ContentAlignment.TopRight
		Me.lblOutlookDB.Visible = False
		'
		'txtEmailAddr
		'
		Me.txtEmailAddr.AcceptsReturn = True
		Me.txtEmailAddr.BackColor = System.Drawing.SystemColors.Window
		Me.txtEmailAddr.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtEmailAddr.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtEmailAddr.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtEmailAddr.Location = New System.Drawing.Point(17, 303)
		Me.txtEmailAddr.MaxLength = 0
		Me.txtEmailAddr.Name = "txtEmailAddr"
		Me.txtEmailAddr.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtEmailAddr.Size = New System.Drawing.Size(465, 20)
		Me.txtEmailAddr.TabIndex = 9
		'
		'grdEmailAddr
		'
		Me.grdEmailAddr.Location = New System.Drawing.Point(17, 131)
		Me.grdEmailAddr.Name = "grdEmailAddr"
		Me.grdEmailAddr.OcxState = CType(resources.GetObject("grdEmailAddr.OcxState"), System.Windows.Forms.AxHost.State)
		Me.grdEmailAddr.Size = New System.Drawing.Size(465, 137)
		Me.grdEmailAddr.TabIndex = 7
		'
		'cmdExit
		'
		Me.cmdExit.Location = New System.Drawing.Point(403, 624)
		Me.cmdExit.Name = "cmdExit"
		Me.cmdExit.Size = New System.Drawing.Size(75, 23)
		Me.cmdExit.TabIndex = 3
		Me.cmdExit.Text = "&Exit"
		'
		'cmdProcess
		'
		Me.cmdProcess.Location = New System.Drawing.Point(319, 624)
		Me.cmdProcess.Name = "cmdProcess"
		Me.cmdProcess.Size = New System.Drawing.Size(75, 23)
		Me.cmdProcess.TabIndex = 1
		Me.cmdProcess.Text = "&Get Emails"
		'
		'Images
		'
		Me.Images.ImageStream = CType(resources.GetObject("Images.ImageStream"), System.Windows.Forms.ImageListStreamer)
		Me.Images.TransparentColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.Images.Images.SetKeyName(0, "UnChecked")
		Me.Images.Images.SetKeyName(1, "Checked")
		'
		'_LblInstructions_2
		'
		Me._LblInstructions_2.BackColor = System.Drawing.SystemColors.Control
		Me._LblInstructions_2.Cursor = System.Windows.Forms.Cursors.Default
		Me._LblInstructions_2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._LblInstructions_2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LblInstructions.SetIndex(Me._LblInstructions_2, CType(2, Short))
		Me._LblInstructions_2.Location = New System.Drawing.Point(1, 284)
		Me._LblInstructions_2.Name = "_LblInstructions_2"
		Me._LblInstructions_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._LblInstructions_2.Size = New System.Drawing.Size(517, 17)
		Me._LblInstructions_2.TabIndex = 8
		Me._LblInstructions_2.Text = "Select additional associated Email addresses (From/CC/BCC addresses)."
		'
		'_LblInstructions_1
		'
		Me._LblInstructions_1.BackColor = System.Drawing.SystemColors.Control
		Me._LblInstructions_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._LblInstructions_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._LblInstructions_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LblInstructions.SetIndex(Me._LblInstructions_1, CType(1, Short))
		Me._LblInstructions_1.Location = New System.Drawing.Point(1, 106)
		Me._LblInstructions_1.Name = "_LblInstructions_1"
		Me._LblInstructions_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._LblInstructions_1.Size = New System.Drawing.Size(517, 17)
		Me._LblInstructions_1.TabIndex = 6
		Me._LblInstructions_1.Text = "Select associated Email addresses (From/CC/BCC addresses)."
		'
		'_LblInstructions_0
		'
		Me._LblInstructions_0.BackColor = System.Drawing.SystemColors.Control
		Me._LblInstructions_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._LblInstructions_0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._LblInstructions_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LblInstructions.SetIndex(Me._LblInstructions_0, CType(0, Short))
		Me._LblInstructions_0.Location = New System.Drawing.Point(1, 40)
		Me._LblInstructions_0.Name = "_LblInstructions_0"
		Me._LblInstructions_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._LblInstructions_0.Size = New System.Drawing.Size(517, 17)
		Me._LblInstructions_0.TabIndex = 5
		Me._LblInstructions_0.Text = "Enter the Starting && Ending date range of the Emails to be Loaded in the Grid."
		'
		'lblTitle
		'
		Me.lblTitle.BackColor = System.Drawing.SystemColors.Control
		Me.lblTitle.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblTitle.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblTitle.Location = New System.Drawing.Point(-19, 5)
		Me.lblTitle.Name = "lblTitle"
		Me.lblTitle.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblTitle.Size = New System.Drawing.Size(536, 21)
		Me.lblTitle.TabIndex = 4
		Me.lblTitle.Text = "Email Selection Criteria"
		Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.TopCenter
		'
		'EmailSelectForm
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ClientSize = New System.Drawing.Size(494, 657)
		Me.Controls.Add(Me.chkAllDates)
		Me.Controls.Add(Me.fraDateRange)
		Me.Controls.Add(Me.fraFolders)
		Me.Controls.Add(Me.txtEmailAddr)
		Me.Controls.Add(Me.grdEmailAddr)
		Me.Controls.Add(Me.cmdExit)
		Me.Controls.Add(Me.cmdProcess)
		Me.Controls.Add(Me._LblInstructions_2)
		Me.Controls.Add(Me._LblInstructions_1)
		Me.Controls.Add(Me._LblInstructions_0)
		Me.Controls.Add(Me.lblTitle)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.HelpButton = True
		Me.KeyPreview = True
		Me.Location = New System.Drawing.Point(385, 154)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "EmailSelectForm"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "Email Selection Criteria"
		Me.fraDateRange.ResumeLayout(False)
		Me.fraFolders.ResumeLayout(False)
		Me.fraFolders.PerformLayout()
		CType(Me.grdFolders, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.grdEmailAddr, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.LblInstructions, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
#End Region 
End Class
