<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class QBIImportCustomersVendorsForm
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
	Public WithEvents cbActive As System.Windows.Forms.CheckBox
	Public WithEvents cboMMDfltContact As System.Windows.Forms.ComboBox
	Public WithEvents cmdSkip As System.Windows.Forms.Button
	Public WithEvents cmdImport As System.Windows.Forms.Button
	Public WithEvents cmdMatch As System.Windows.Forms.Button
	Public WithEvents txtMatchID As System.Windows.Forms.TextBox
	Public WithEvents txtQBData As System.Windows.Forms.TextBox
	Public WithEvents Label5 As System.Windows.Forms.Label
	Public WithEvents Label4 As System.Windows.Forms.Label
	Public WithEvents Label3 As System.Windows.Forms.Label
	Public WithEvents lblResMatching As System.Windows.Forms.Label
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents FraMatch As System.Windows.Forms.GroupBox
	Public WithEvents cmdViewLog As System.Windows.Forms.Button
	Public WithEvents cmdExit As System.Windows.Forms.Button
	Public WithEvents _optImportType_0 As System.Windows.Forms.RadioButton
	Public WithEvents _optImportType_1 As System.Windows.Forms.RadioButton
	Public WithEvents _optImportType_2 As System.Windows.Forms.RadioButton
	Public WithEvents fraMatchOptions As System.Windows.Forms.GroupBox
	Public WithEvents txtProgress As System.Windows.Forms.TextBox
	Public WithEvents txtLastImport As VBP_Controls.ctlDateBox
	Public WithEvents lblSourceFormat As System.Windows.Forms.Label
	Public WithEvents lblProgressLbl As System.Windows.Forms.Label
	Public WithEvents FraImportInfo As System.Windows.Forms.GroupBox
	Public WithEvents cmdBegin As System.Windows.Forms.Button
	Public WithEvents lblTitle As System.Windows.Forms.Label
	Public WithEvents optImportType As Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim ListViewItem1 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("1100")
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.cmdExit = New System.Windows.Forms.Button()
		Me.cmdViewLogDet = New System.Windows.Forms.Button()
		Me.FraMatch = New System.Windows.Forms.GroupBox()
		Me.lvwResMatch2 = New System.Windows.Forms.ListView()
		Me.lcID = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
		Me.lcDispName = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
		Me.lcZip = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
		Me.lcCity = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
		Me.lcPhone = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
		Me.lcCompany = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
		Me.cbActive = New System.Windows.Forms.CheckBox()
		Me.cboMMDfltContact = New System.Windows.Forms.ComboBox()
		Me.cmdSkip = New System.Windows.Forms.Button()
		Me.cmdImport = New System.Windows.Forms.Button()
		Me.cmdMatch = New System.Windows.Forms.Button()
		Me.txtMatchID = New System.Windows.Forms.TextBox()
		Me.txtQBData = New System.Windows.Forms.TextBox()
		Me.Label5 = New System.Windows.Forms.Label()
		Me.Label4 = New System.Windows.Forms.Label()
		Me.Label3 = New System.Windows.Forms.Label()
		Me.lblResMatching = New System.Windows.Forms.Label()
		Me.Label1 = New System.Windows.Forms.Label()
		Me.cmdViewLog = New System.Windows.Forms.Button()
		Me.FraImportInfo = New System.Windows.Forms.GroupBox()
		Me.fraMatchOptions = New System.Windows.Forms.GroupBox()
		Me._optImportType_0 = New System.Windows.Forms.RadioButton()
		Me._optImportType_1 = New System.Windows.Forms.RadioButton()
		Me._optImportType_2 = New System.Windows.Forms.RadioButton()
		Me.txtProgress = New System.Windows.Forms.TextBox()
		Me.txtLastImport = New VBP_Controls.ctlDateBox()
		Me.lblSourceFormat = New System.Windows.Forms.Label()
		Me.lblProgressLbl = New System.Windows.Forms.Label()
		Me.cmdBegin = New System.Windows.Forms.Button()
		Me.lblTitle = New System.Windows.Forms.Label()
		Me.optImportType = New Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray(Me.components)
		Me.lblNoModification = New System.Windows.Forms.Label()
		Me.FraMatch.SuspendLayout()
		Me.FraImportInfo.SuspendLayout()
		Me.fraMatchOptions.SuspendLayout()
		CType(Me.optImportType, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'cmdExit
		'
		Me.cmdExit.BackColor = System.Drawing.SystemColors.Control
		Me.cmdExit.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdExit.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.cmdExit.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdExit.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdExit.Location = New System.Drawing.Point(512, 191)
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
		Me.cmdViewLogDet.Location = New System.Drawing.Point(400, 191)
		Me.cmdViewLogDet.Name = "cmdViewLogDet"
		Me.cmdViewLogDet.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdViewLogDet.Size = New System.Drawing.Size(97, 25)
		Me.cmdViewLogDet.TabIndex = 24
		Me.cmdViewLogDet.Text = "View &Details Log"
		Me.cmdViewLogDet.UseVisualStyleBackColor = True
		Me.cmdViewLogDet.Visible = False
		'
		'FraMatch
		'
		Me.FraMatch.BackColor = System.Drawing.SystemColors.Control
		Me.FraMatch.Controls.Add(Me.lvwResMatch2)
		Me.FraMatch.Controls.Add(Me.cbActive)
		Me.FraMatch.Controls.Add(Me.cboMMDfltContact)
		Me.FraMatch.Controls.Add(Me.cmdSkip)
		Me.FraMatch.Controls.Add(Me.cmdImport)
		Me.FraMatch.Controls.Add(Me.cmdMatch)
		Me.FraMatch.Controls.Add(Me.txtMatchID)
		Me.FraMatch.Controls.Add(Me.txtQBData)
		Me.FraMatch.Controls.Add(Me.Label5)
		Me.FraMatch.Controls.Add(Me.Label4)
		Me.FraMatch.Controls.Add(Me.Label3)
		Me.FraMatch.Controls.Add(Me.lblResMatching)
		Me.FraMatch.Controls.Add(Me.Label1)
		Me.FraMatch.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FraMatch.ForeColor = System.Drawing.SystemColors.ControlText
		Me.FraMatch.Location = New System.Drawing.Point(5, 223)
		Me.FraMatch.Name = "FraMatch"
		Me.FraMatch.Padding = New System.Windows.Forms.Padding(0)
		Me.FraMatch.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.FraMatch.Size = New System.Drawing.Size(653, 199)
		Me.FraMatch.TabIndex = 10
		Me.FraMatch.TabStop = False
		Me.FraMatch.Text = "QB to Results Matching"
		'
		'lvwResMatch2
		'
		Me.lvwResMatch2.AllowColumnReorder = True
		Me.lvwResMatch2.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.lcID, Me.lcDispName, Me.lcZip, Me.lcCity, Me.lcPhone, Me.lcCompany})
		Me.lvwResMatch2.FullRowSelect = True
		Me.lvwResMatch2.GridLines = True
		Me.lvwResMatch2.Items.AddRange(New System.Windows.Forms.ListViewItem() {ListViewItem1})
		Me.lvwResMatch2.Location = New System.Drawing.Point(249, 30)
		Me.lvwResMatch2.MultiSelect = False
		Me.lvwResMatch2.Name = "lvwResMatch2"
		Me.lvwResMatch2.Size = New System.Drawing.Size(383, 109)
		Me.lvwResMatch2.TabIndex = 25
		Me.lvwResMatch2.UseCompatibleStateImageBehavior = False
		Me.lvwResMatch2.View = System.Windows.Forms.View.Details
		'
		'lcID
		'
		Me.lcID.Text = "ID"
		'
		'lcDispName
		'
		Me.lcDispName.Text = "Display Name"
		'
		'lcZip
		'
		Me.lcZip.Text = "Zip"
		'
		'lcCity
		'
		Me.lcCity.Text = "City"
		'
		'lcPhone
		'
		Me.lcPhone.Text = "Phone"
		'
		'lcCompany
		'
		Me.lcCompany.Text = "Company Name"
		'
		'cbActive
		'
		Me.cbActive.BackColor = System.Drawing.SystemColors.Control
		Me.cbActive.Cursor = System.Windows.Forms.Cursors.Default
		Me.cbActive.Enabled = False
		Me.cbActive.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cbActive.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cbActive.Location = New System.Drawing.Point(164, 15)
		Me.cbActive.Name = "cbActive"
		Me.cbActive.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cbActive.Size = New System.Drawing.Size(18, 13)
		Me.cbActive.TabIndex = 22
		Me.cbActive.TabStop = False
		Me.cbActive.UseVisualStyleBackColor = True
		'
		'cboMMDfltContact
		'
		Me.cboMMDfltContact.BackColor = System.Drawing.SystemColors.Window
		Me.cboMMDfltContact.Cursor = System.Windows.Forms.Cursors.Default
		Me.cboMMDfltContact.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cboMMDfltContact.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboMMDfltContact.Location = New System.Drawing.Point(315, 166)
		Me.cboMMDfltContact.Name = "cboMMDfltContact"
		Me.cboMMDfltContact.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cboMMDfltContact.Size = New System.Drawing.Size(302, 21)
		Me.cboMMDfltContact.TabIndex = 20
		'
		'cmdSkip
		'
		Me.cmdSkip.BackColor = System.Drawing.SystemColors.Control
		Me.cmdSkip.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdSkip.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdSkip.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdSkip.Location = New System.Drawing.Point(257, 166)
		Me.cmdSkip.Name = "cmdSkip"
		Me.cmdSkip.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdSkip.Size = New System.Drawing.Size(39, 22)
		Me.cmdSkip.TabIndex = 19
		Me.cmdSkip.Text = "&Skip It"
		Me.cmdSkip.UseVisualStyleBackColor = True
		'
		'cmdImport
		'
		Me.cmdImport.BackColor = System.Drawing.SystemColors.Control
		Me.cmdImport.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdImport.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdImport.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdImport.Location = New System.Drawing.Point(133, 166)
		Me.cmdImport.Name = "cmdImport"
		Me.cmdImport.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdImport.Size = New System.Drawing.Size(108, 22)
		Me.cmdImport.TabIndex = 18
		Me.cmdImport.Text = "No match, &Import it"
		Me.cmdImport.UseVisualStyleBackColor = True
		'
		'cmdMatch
		'
		Me.cmdMatch.BackColor = System.Drawing.SystemColors.Control
		Me.cmdMatch.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdMatch.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdMatch.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdMatch.Location = New System.Drawing.Point(72, 166)
		Me.cmdMatch.Name = "cmdMatch"
		Me.cmdMatch.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdMatch.Size = New System.Drawing.Size(45, 22)
		Me.cmdMatch.TabIndex = 17
		Me.cmdMatch.Text = "&Match"
		Me.cmdMatch.UseVisualStyleBackColor = True
		'
		'txtMatchID
		'
		Me.txtMatchID.AcceptsReturn = True
		Me.txtMatchID.BackColor = System.Drawing.SystemColors.Window
		Me.txtMatchID.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtMatchID.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtMatchID.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtMatchID.Location = New System.Drawing.Point(7, 165)
		Me.txtMatchID.MaxLength = 0
		Me.txtMatchID.Name = "txtMatchID"
		Me.txtMatchID.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtMatchID.Size = New System.Drawing.Size(55, 20)
		Me.txtMatchID.TabIndex = 15
		Me.txtMatchID.Text = "Text2"
		'
		'txtQBData
		'
		Me.txtQBData.AcceptsReturn = True
		Me.txtQBData.BackColor = System.Drawing.SystemColors.Window
		Me.txtQBData.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtQBData.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtQBData.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtQBData.Location = New System.Drawing.Point(16, 28)
		Me.txtQBData.MaxLength = 0
		Me.txtQBData.Multiline = True
		Me.txtQBData.Name = "txtQBData"
		Me.txtQBData.ReadOnly = True
		Me.txtQBData.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtQBData.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
		Me.txtQBData.Size = New System.Drawing.Size(217, 111)
		Me.txtQBData.TabIndex = 11
		Me.txtQBData.TabStop = False
		Me.txtQBData.Text = "txtQBData" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
		Me.txtQBData.WordWrap = False
		'
		'Label5
		'
		Me.Label5.BackColor = System.Drawing.SystemColors.Control
		Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label5.Location = New System.Drawing.Point(185, 14)
		Me.Label5.Name = "Label5"
		Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label5.Size = New System.Drawing.Size(48, 11)
		Me.Label5.TabIndex = 23
		Me.Label5.Text = "Active?"
		'
		'Label4
		'
		Me.Label4.BackColor = System.Drawing.SystemColors.Control
		Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label4.Location = New System.Drawing.Point(317, 151)
		Me.Label4.Name = "Label4"
		Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label4.Size = New System.Drawing.Size(178, 15)
		Me.Label4.TabIndex = 21
		Me.Label4.Text = "If imported, use this Contact Type"
		'
		'Label3
		'
		Me.Label3.BackColor = System.Drawing.SystemColors.Control
		Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label3.Location = New System.Drawing.Point(15, 147)
		Me.Label3.Name = "Label3"
		Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label3.Size = New System.Drawing.Size(110, 15)
		Me.Label3.TabIndex = 16
		Me.Label3.Text = "Match to Results ID"
		'
		'lblResMatching
		'
		Me.lblResMatching.BackColor = System.Drawing.SystemColors.Control
		Me.lblResMatching.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblResMatching.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblResMatching.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblResMatching.Location = New System.Drawing.Point(246, 13)
		Me.lblResMatching.Name = "lblResMatching"
		Me.lblResMatching.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblResMatching.Size = New System.Drawing.Size(298, 14)
		Me.lblResMatching.TabIndex = 14
		Me.lblResMatching.Text = "Results Contact Data matching to Display Name"
		'
		'Label1
		'
		Me.Label1.BackColor = System.Drawing.SystemColors.Control
		Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label1.Location = New System.Drawing.Point(19, 14)
		Me.Label1.Name = "Label1"
		Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label1.Size = New System.Drawing.Size(117, 11)
		Me.Label1.TabIndex = 12
		Me.Label1.Text = "QuickBooks Information"
		'
		'cmdViewLog
		'
		Me.cmdViewLog.BackColor = System.Drawing.SystemColors.Control
		Me.cmdViewLog.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdViewLog.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdViewLog.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdViewLog.Location = New System.Drawing.Point(304, 191)
		Me.cmdViewLog.Name = "cmdViewLog"
		Me.cmdViewLog.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdViewLog.Size = New System.Drawing.Size(81, 25)
		Me.cmdViewLog.TabIndex = 7
		Me.cmdViewLog.Text = "&View Log"
		Me.cmdViewLog.UseVisualStyleBackColor = True
		Me.cmdViewLog.Visible = False
		'
		'FraImportInfo
		'
		Me.FraImportInfo.BackColor = System.Drawing.SystemColors.Control
		Me.FraImportInfo.Controls.Add(Me.fraMatchOptions)
		Me.FraImportInfo.Controls.Add(Me.txtProgress)
		Me.FraImportInfo.Controls.Add(Me.txtLastImport)
		Me.FraImportInfo.Controls.Add(Me.lblSourceFormat)
		Me.FraImportInfo.Controls.Add(Me.lblProgressLbl)
		Me.FraImportInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FraImportInfo.ForeColor = System.Drawing.SystemColors.ControlText
		Me.FraImportInfo.Location = New System.Drawing.Point(4, 50)
		Me.FraImportInfo.Name = "FraImportInfo"
		Me.FraImportInfo.Padding = New System.Windows.Forms.Padding(0)
		Me.FraImportInfo.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.FraImportInfo.Size = New System.Drawing.Size(585, 135)
		Me.FraImportInfo.TabIndex = 1
		Me.FraImportInfo.TabStop = False
		Me.FraImportInfo.Text = "Import Specifications"
		'
		'fraMatchOptions
		'
		Me.fraMatchOptions.BackColor = System.Drawing.SystemColors.Control
		Me.fraMatchOptions.Controls.Add(Me._optImportType_0)
		Me.fraMatchOptions.Controls.Add(Me._optImportType_1)
		Me.fraMatchOptions.Controls.Add(Me._optImportType_2)
		Me.fraMatchOptions.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraMatchOptions.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraMatchOptions.Location = New System.Drawing.Point(262, 6)
		Me.fraMatchOptions.Name = "fraMatchOptions"
		Me.fraMatchOptions.Padding = New System.Windows.Forms.Padding(0)
		Me.fraMatchOptions.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraMatchOptions.Size = New System.Drawing.Size(321, 79)
		Me.fraMatchOptions.TabIndex = 25
		Me.fraMatchOptions.TabStop = False
		'
		'_optImportType_0
		'
		Me._optImportType_0.BackColor = System.Drawing.SystemColors.Control
		Me._optImportType_0.Checked = True
		Me._optImportType_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._optImportType_0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._optImportType_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optImportType.SetIndex(Me._optImportType_0, CType(0, Short))
		Me._optImportType_0.Location = New System.Drawing.Point(9, 12)
		Me._optImportType_0.Name = "_optImportType_0"
		Me._optImportType_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._optImportType_0.Size = New System.Drawing.Size(226, 15)
		Me._optImportType_0.TabIndex = 28
		Me._optImportType_0.TabStop = True
		Me._optImportType_0.Text = "Standard Import"
		Me._optImportType_0.UseVisualStyleBackColor = True
		'
		'_optImportType_1
		'
		Me._optImportType_1.BackColor = System.Drawing.SystemColors.Control
		Me._optImportType_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._optImportType_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._optImportType_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optImportType.SetIndex(Me._optImportType_1, CType(1, Short))
		Me._optImportType_1.Location = New System.Drawing.Point(9, 31)
		Me._optImportType_1.Name = "_optImportType_1"
		Me._optImportType_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._optImportType_1.Size = New System.Drawing.Size(260, 22)
		Me._optImportType_1.TabIndex = 27
		Me._optImportType_1.TabStop = True
		Me._optImportType_1.Text = "Manually match new records to Results Contacts"
		Me._optImportType_1.UseVisualStyleBackColor = True
		'
		'_optImportType_2
		'
		Me._optImportType_2.BackColor = System.Drawing.SystemColors.Control
		Me._optImportType_2.Cursor = System.Windows.Forms.Cursors.Default
		Me._optImportType_2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._optImportType_2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optImportType.SetIndex(Me._optImportType_2, CType(2, Short))
		Me._optImportType_2.Location = New System.Drawing.Point(9, 52)
		Me._optImportType_2.Name = "_optImportType_2"
		Me._optImportType_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._optImportType_2.Size = New System.Drawing.Size(314, 23)
		Me._optImportType_2.TabIndex = 26
		Me._optImportType_2.TabStop = True
		Me._optImportType_2.Text = "Just display a list of un-matched and already matched names"
		Me._optImportType_2.UseVisualStyleBackColor = True
		'
		'txtProgress
		'
		Me.txtProgress.AcceptsReturn = True
		Me.txtProgress.BackColor = System.Drawing.SystemColors.Window
		Me.txtProgress.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtProgress.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtProgress.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtProgress.Location = New System.Drawing.Point(110, 107)
		Me.txtProgress.MaxLength = 0
		Me.txtProgress.Name = "txtProgress"
		Me.txtProgress.ReadOnly = True
		Me.txtProgress.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtProgress.Size = New System.Drawing.Size(367, 20)
		Me.txtProgress.TabIndex = 8
		Me.txtProgress.TabStop = False
		Me.txtProgress.Text = "txtProgress"
		'
		'txtLastImport
		'
		Me.txtLastImport.HourFormat = VBP_Controls.ctlDateBox.HourFormatType.Format12Hour
		Me.txtLastImport.Location = New System.Drawing.Point(154, 37)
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
		Me.txtLastImport.Size = New System.Drawing.Size(99, 20)
		Me.txtLastImport.TabIndex = 9
		Me.txtLastImport.ToolTip = ""
		Me.txtLastImport.UseAMPM = False
		Me.txtLastImport.Value = #12:00:00 AM#
		'
		'lblSourceFormat
		'
		Me.lblSourceFormat.BackColor = System.Drawing.SystemColors.Control
		Me.lblSourceFormat.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblSourceFormat.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblSourceFormat.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblSourceFormat.Location = New System.Drawing.Point(7, 39)
		Me.lblSourceFormat.Name = "lblSourceFormat"
		Me.lblSourceFormat.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblSourceFormat.Size = New System.Drawing.Size(139, 17)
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
		Me.lblProgressLbl.Location = New System.Drawing.Point(136, 91)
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
		Me.cmdBegin.Location = New System.Drawing.Point(195, 190)
		Me.cmdBegin.Name = "cmdBegin"
		Me.cmdBegin.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdBegin.Size = New System.Drawing.Size(86, 25)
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
		Me.lblTitle.Location = New System.Drawing.Point(4, 3)
		Me.lblTitle.Name = "lblTitle"
		Me.lblTitle.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblTitle.Size = New System.Drawing.Size(686, 21)
		Me.lblTitle.TabIndex = 6
		Me.lblTitle.Text = "lblTitle set in code -- QuickBooks Cust/Vend/Empl; Data Import, Price Levels, Gr" &
    "oups"
		Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.TopCenter
		'
		'lblNoModification
		'
		Me.lblNoModification.BackColor = System.Drawing.SystemColors.Control
		Me.lblNoModification.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblNoModification.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblNoModification.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblNoModification.Location = New System.Drawing.Point(4, 24)
		Me.lblNoModification.Name = "lblNoModification"
		Me.lblNoModification.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblNoModification.Size = New System.Drawing.Size(686, 17)
		Me.lblNoModification.TabIndex = 25
		Me.lblNoModification.Text = "(Only adding new records -- No modification of existing records in Results)"
		Me.lblNoModification.TextAlign = System.Drawing.ContentAlignment.TopCenter
		'
		'QBIImportCustomersVendorsForm
		'
		Me.AcceptButton = Me.cmdViewLogDet
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.CancelButton = Me.cmdExit
		Me.ClientSize = New System.Drawing.Size(684, 426)
		Me.Controls.Add(Me.lblNoModification)
		Me.Controls.Add(Me.cmdViewLogDet)
		Me.Controls.Add(Me.FraMatch)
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
		Me.Name = "QBIImportCustomersVendorsForm"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "QBI Import"
		Me.FraMatch.ResumeLayout(False)
		Me.FraMatch.PerformLayout()
		Me.FraImportInfo.ResumeLayout(False)
		Me.FraImportInfo.PerformLayout()
		Me.fraMatchOptions.ResumeLayout(False)
		CType(Me.optImportType, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub
	Friend WithEvents lvwResMatch2 As System.Windows.Forms.ListView
	Friend WithEvents lcID As System.Windows.Forms.ColumnHeader
	Friend WithEvents lcDispName As System.Windows.Forms.ColumnHeader
	Friend WithEvents lcZip As System.Windows.Forms.ColumnHeader
	Friend WithEvents lcCity As System.Windows.Forms.ColumnHeader
	Friend WithEvents lcPhone As System.Windows.Forms.ColumnHeader
	Friend WithEvents lcCompany As System.Windows.Forms.ColumnHeader
	Public WithEvents lblNoModification As System.Windows.Forms.Label
#End Region
End Class
