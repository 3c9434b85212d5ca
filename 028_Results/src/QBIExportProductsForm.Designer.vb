<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class QBIExportProductsForm
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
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
	Public WithEvents tmrAllStart As System.Windows.Forms.Timer
	Public WithEvents cmdDebug As System.Windows.Forms.Button
	Public WithEvents cmdViewLog As System.Windows.Forms.Button
	Public WithEvents cmdRedispGrid As System.Windows.Forms.Button
	Public WithEvents txtProgGen As System.Windows.Forms.TextBox
	Public WithEvents txtProgress As System.Windows.Forms.TextBox
	Public WithEvents lblProgressLbl As System.Windows.Forms.Label
	Public WithEvents fraProcessing As System.Windows.Forms.GroupBox
	Public WithEvents cmdProcess As System.Windows.Forms.Button
	Public WithEvents cmdExit As System.Windows.Forms.Button
	Public WithEvents cmdHelp As System.Windows.Forms.Button
	Public WithEvents cmdQtyAdjust As System.Windows.Forms.Button
	Public WithEvents fraButtons As System.Windows.Forms.GroupBox
	Public WithEvents cmdLoadProducts_1 As System.Windows.Forms.Button
	Public WithEvents cboSort As System.Windows.Forms.ComboBox
	Public WithEvents chkExclude As System.Windows.Forms.CheckBox
	Public WithEvents cmdLoadProducts_0 As System.Windows.Forms.Button
	Public WithEvents chkExcludeN As System.Windows.Forms.CheckBox
	Public WithEvents cmdAllSelect As System.Windows.Forms.Button
	Public WithEvents cmdAllUnselect As System.Windows.Forms.Button
	Public WithEvents dtmProdModDate As VBP_Controls.ctlDateBox
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents lblLoaded As System.Windows.Forms.Label
	Public WithEvents lblStarting As System.Windows.Forms.Label
	Public WithEvents FraImportInfo As System.Windows.Forms.GroupBox
	Public WithEvents lblGrdPick As System.Windows.Forms.Label
	Public WithEvents fraGUI As System.Windows.Forms.GroupBox
	Public WithEvents lblTitle As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim ListViewItem1 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("1100")
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdViewLog = New System.Windows.Forms.Button()
        Me.cmdRedispGrid = New System.Windows.Forms.Button()
        Me.cmdProcess = New System.Windows.Forms.Button()
        Me.cmdExit = New System.Windows.Forms.Button()
        Me.cmdHelp = New System.Windows.Forms.Button()
        Me.cmdQtyAdjust = New System.Windows.Forms.Button()
        Me.tmrAllStart = New System.Windows.Forms.Timer(Me.components)
        Me.cmdDebug = New System.Windows.Forms.Button()
        Me.fraProcessing = New System.Windows.Forms.GroupBox()
        Me.txtProgGen = New System.Windows.Forms.TextBox()
        Me.txtProgress = New System.Windows.Forms.TextBox()
        Me.lblProgressLbl = New System.Windows.Forms.Label()
        Me.fraGUI = New System.Windows.Forms.GroupBox()
        Me.lvwPick = New System.Windows.Forms.ListView()
        Me.lcID = New System.Windows.Forms.ColumnHeader()
        Me.lcDispName = New System.Windows.Forms.ColumnHeader()
        Me.lcZip = New System.Windows.Forms.ColumnHeader()
        Me.lcCity = New System.Windows.Forms.ColumnHeader()
        Me.lcPhone = New System.Windows.Forms.ColumnHeader()
        Me.lcCompany = New System.Windows.Forms.ColumnHeader()
        Me.fraButtons = New System.Windows.Forms.GroupBox()
        Me.FraImportInfo = New System.Windows.Forms.GroupBox()
        Me.cmdLoadProducts_1 = New System.Windows.Forms.Button()
        Me.cboSort = New System.Windows.Forms.ComboBox()
        Me.chkExclude = New System.Windows.Forms.CheckBox()
        Me.cmdLoadProducts_0 = New System.Windows.Forms.Button()
        Me.chkExcludeN = New System.Windows.Forms.CheckBox()
        Me.cmdAllSelect = New System.Windows.Forms.Button()
        Me.cmdAllUnselect = New System.Windows.Forms.Button()
        Me.dtmProdModDate = New VBP_Controls.ctlDateBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblLoaded = New System.Windows.Forms.Label()
        Me.lblStarting = New System.Windows.Forms.Label()
        Me.lblGrdPick = New System.Windows.Forms.Label()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.fraProcessing.SuspendLayout()
        Me.fraGUI.SuspendLayout()
        Me.fraButtons.SuspendLayout()
        Me.FraImportInfo.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdViewLog
        '
        Me.cmdViewLog.BackColor = System.Drawing.SystemColors.Control
        Me.cmdViewLog.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdViewLog.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdViewLog.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdViewLog.Location = New System.Drawing.Point(247, 98)
        Me.cmdViewLog.Name = "cmdViewLog"
        Me.cmdViewLog.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdViewLog.Size = New System.Drawing.Size(67, 25)
        Me.cmdViewLog.TabIndex = 7
        Me.cmdViewLog.Text = "&View log"
        Me.ToolTip1.SetToolTip(Me.cmdViewLog, "View the log file")
        Me.cmdViewLog.UseVisualStyleBackColor = True
        Me.cmdViewLog.Visible = False
        '
        'cmdRedispGrid
        '
        Me.cmdRedispGrid.BackColor = System.Drawing.SystemColors.Control
        Me.cmdRedispGrid.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdRedispGrid.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdRedispGrid.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdRedispGrid.Location = New System.Drawing.Point(167, 98)
        Me.cmdRedispGrid.Name = "cmdRedispGrid"
        Me.cmdRedispGrid.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdRedispGrid.Size = New System.Drawing.Size(60, 24)
        Me.cmdRedispGrid.TabIndex = 6
        Me.cmdRedispGrid.Text = "&O.K."
        Me.ToolTip1.SetToolTip(Me.cmdRedispGrid, "Hide the Processing frame and restore the grid")
        Me.cmdRedispGrid.UseVisualStyleBackColor = True
        Me.cmdRedispGrid.Visible = False
        '
        'cmdProcess
        '
        Me.cmdProcess.BackColor = System.Drawing.SystemColors.Control
        Me.cmdProcess.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdProcess.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProcess.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdProcess.Location = New System.Drawing.Point(16, 12)
        Me.cmdProcess.Name = "cmdProcess"
        Me.cmdProcess.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdProcess.Size = New System.Drawing.Size(227, 25)
        Me.cmdProcess.TabIndex = 28
        Me.cmdProcess.Text = "E&xport Selected Products into QuickBooks"
        Me.ToolTip1.SetToolTip(Me.cmdProcess, "Export all records in the grid marked with a 'y'")
        Me.cmdProcess.UseVisualStyleBackColor = True
        '
        'cmdExit
        '
        Me.cmdExit.BackColor = System.Drawing.SystemColors.Control
        Me.cmdExit.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdExit.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdExit.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdExit.Location = New System.Drawing.Point(480, 12)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdExit.Size = New System.Drawing.Size(67, 25)
        Me.cmdExit.TabIndex = 27
        Me.cmdExit.Text = "&Exit"
        Me.ToolTip1.SetToolTip(Me.cmdExit, "Exit this screen")
        Me.cmdExit.UseVisualStyleBackColor = True
        '
        'cmdHelp
        '
        Me.cmdHelp.BackColor = System.Drawing.SystemColors.Control
        Me.cmdHelp.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdHelp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdHelp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdHelp.Location = New System.Drawing.Point(398, 12)
        Me.cmdHelp.Name = "cmdHelp"
        Me.cmdHelp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdHelp.Size = New System.Drawing.Size(67, 25)
        Me.cmdHelp.TabIndex = 26
        Me.cmdHelp.Text = "&Help"
        Me.ToolTip1.SetToolTip(Me.cmdHelp, "On-Line Help")
        Me.cmdHelp.UseVisualStyleBackColor = True
        '
        'cmdQtyAdjust
        '
        Me.cmdQtyAdjust.BackColor = System.Drawing.SystemColors.Control
        Me.cmdQtyAdjust.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdQtyAdjust.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdQtyAdjust.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdQtyAdjust.Location = New System.Drawing.Point(257, 12)
        Me.cmdQtyAdjust.Name = "cmdQtyAdjust"
        Me.cmdQtyAdjust.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdQtyAdjust.Size = New System.Drawing.Size(127, 25)
        Me.cmdQtyAdjust.TabIndex = 25
        Me.cmdQtyAdjust.Text = "&Quantity Adjustment"
        Me.ToolTip1.SetToolTip(Me.cmdQtyAdjust, "On-Line Help")
        Me.cmdQtyAdjust.UseVisualStyleBackColor = True
        '
        'tmrAllStart
        '
        '
        'cmdDebug
        '
        Me.cmdDebug.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDebug.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdDebug.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDebug.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDebug.Location = New System.Drawing.Point(594, 31)
        Me.cmdDebug.Name = "cmdDebug"
        Me.cmdDebug.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdDebug.Size = New System.Drawing.Size(76, 21)
        Me.cmdDebug.TabIndex = 20
        Me.cmdDebug.Text = "debug"
        Me.cmdDebug.UseVisualStyleBackColor = True
        Me.cmdDebug.Visible = False
        '
        'fraProcessing
        '
        Me.fraProcessing.BackColor = System.Drawing.SystemColors.Control
        Me.fraProcessing.Controls.Add(Me.cmdViewLog)
        Me.fraProcessing.Controls.Add(Me.cmdRedispGrid)
        Me.fraProcessing.Controls.Add(Me.txtProgGen)
        Me.fraProcessing.Controls.Add(Me.txtProgress)
        Me.fraProcessing.Controls.Add(Me.lblProgressLbl)
        Me.fraProcessing.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraProcessing.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraProcessing.Location = New System.Drawing.Point(80, 274)
        Me.fraProcessing.Name = "fraProcessing"
        Me.fraProcessing.Padding = New System.Windows.Forms.Padding(0)
        Me.fraProcessing.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraProcessing.Size = New System.Drawing.Size(533, 130)
        Me.fraProcessing.TabIndex = 2
        Me.fraProcessing.TabStop = False
        Me.fraProcessing.Text = "Processing"
        '
        'txtProgGen
        '
        Me.txtProgGen.AcceptsReturn = True
        Me.txtProgGen.BackColor = System.Drawing.SystemColors.Window
        Me.txtProgGen.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtProgGen.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtProgGen.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtProgGen.Location = New System.Drawing.Point(107, 41)
        Me.txtProgGen.MaxLength = 0
        Me.txtProgGen.Name = "txtProgGen"
        Me.txtProgGen.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtProgGen.Size = New System.Drawing.Size(260, 20)
        Me.txtProgGen.TabIndex = 4
        Me.txtProgGen.Text = "txtProgGeneral"
        '
        'txtProgress
        '
        Me.txtProgress.AcceptsReturn = True
        Me.txtProgress.BackColor = System.Drawing.SystemColors.Window
        Me.txtProgress.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtProgress.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtProgress.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtProgress.Location = New System.Drawing.Point(108, 67)
        Me.txtProgress.MaxLength = 0
        Me.txtProgress.Name = "txtProgress"
        Me.txtProgress.ReadOnly = True
        Me.txtProgress.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtProgress.Size = New System.Drawing.Size(307, 20)
        Me.txtProgress.TabIndex = 3
        Me.txtProgress.TabStop = False
        Me.txtProgress.Text = "txtProgress"
        '
        'lblProgressLbl
        '
        Me.lblProgressLbl.BackColor = System.Drawing.SystemColors.Control
        Me.lblProgressLbl.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblProgressLbl.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProgressLbl.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblProgressLbl.Location = New System.Drawing.Point(125, 19)
        Me.lblProgressLbl.Name = "lblProgressLbl"
        Me.lblProgressLbl.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblProgressLbl.Size = New System.Drawing.Size(261, 17)
        Me.lblProgressLbl.TabIndex = 5
        Me.lblProgressLbl.Text = "Currently Working On"
        Me.lblProgressLbl.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'fraGUI
        '
        Me.fraGUI.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.fraGUI.BackColor = System.Drawing.SystemColors.Control
        Me.fraGUI.Controls.Add(Me.lvwPick)
        Me.fraGUI.Controls.Add(Me.fraButtons)
        Me.fraGUI.Controls.Add(Me.FraImportInfo)
        Me.fraGUI.Controls.Add(Me.lblGrdPick)
        Me.fraGUI.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraGUI.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraGUI.Location = New System.Drawing.Point(6, 53)
        Me.fraGUI.Name = "fraGUI"
        Me.fraGUI.Padding = New System.Windows.Forms.Padding(0)
        Me.fraGUI.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraGUI.Size = New System.Drawing.Size(664, 417)
        Me.fraGUI.TabIndex = 8
        Me.fraGUI.TabStop = False
        '
        'lvwPick
        '
        Me.lvwPick.AllowColumnReorder = True
        Me.lvwPick.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvwPick.CheckBoxes = True
        Me.lvwPick.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.lcID, Me.lcDispName, Me.lcZip, Me.lcCity, Me.lcPhone, Me.lcCompany})
        Me.lvwPick.FullRowSelect = True
        Me.lvwPick.GridLines = True
        ListViewItem1.StateImageIndex = 0
        Me.lvwPick.Items.AddRange(New System.Windows.Forms.ListViewItem() {ListViewItem1})
        Me.lvwPick.Location = New System.Drawing.Point(22, 117)
        Me.lvwPick.MultiSelect = False
        Me.lvwPick.Name = "lvwPick"
        Me.lvwPick.Size = New System.Drawing.Size(620, 242)
        Me.lvwPick.TabIndex = 28
        Me.lvwPick.UseCompatibleStateImageBehavior = False
        Me.lvwPick.View = System.Windows.Forms.View.Details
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
        'fraButtons
        '
        Me.fraButtons.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.fraButtons.BackColor = System.Drawing.SystemColors.Control
        Me.fraButtons.Controls.Add(Me.cmdProcess)
        Me.fraButtons.Controls.Add(Me.cmdExit)
        Me.fraButtons.Controls.Add(Me.cmdHelp)
        Me.fraButtons.Controls.Add(Me.cmdQtyAdjust)
        Me.fraButtons.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraButtons.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraButtons.Location = New System.Drawing.Point(60, 365)
        Me.fraButtons.Name = "fraButtons"
        Me.fraButtons.Padding = New System.Windows.Forms.Padding(0)
        Me.fraButtons.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraButtons.Size = New System.Drawing.Size(561, 44)
        Me.fraButtons.TabIndex = 24
        Me.fraButtons.TabStop = False
        '
        'FraImportInfo
        '
        Me.FraImportInfo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FraImportInfo.BackColor = System.Drawing.SystemColors.Control
        Me.FraImportInfo.Controls.Add(Me.cmdLoadProducts_1)
        Me.FraImportInfo.Controls.Add(Me.cboSort)
        Me.FraImportInfo.Controls.Add(Me.chkExclude)
        Me.FraImportInfo.Controls.Add(Me.cmdLoadProducts_0)
        Me.FraImportInfo.Controls.Add(Me.chkExcludeN)
        Me.FraImportInfo.Controls.Add(Me.cmdAllSelect)
        Me.FraImportInfo.Controls.Add(Me.cmdAllUnselect)
        Me.FraImportInfo.Controls.Add(Me.dtmProdModDate)
        Me.FraImportInfo.Controls.Add(Me.Label1)
        Me.FraImportInfo.Controls.Add(Me.lblLoaded)
        Me.FraImportInfo.Controls.Add(Me.lblStarting)
        Me.FraImportInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FraImportInfo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FraImportInfo.Location = New System.Drawing.Point(22, 7)
        Me.FraImportInfo.Name = "FraImportInfo"
        Me.FraImportInfo.Padding = New System.Windows.Forms.Padding(0)
        Me.FraImportInfo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FraImportInfo.Size = New System.Drawing.Size(620, 91)
        Me.FraImportInfo.TabIndex = 9
        Me.FraImportInfo.TabStop = False
        Me.FraImportInfo.Text = "Record selection"
        '
        'cmdLoadProducts_1
        '
        Me.cmdLoadProducts_1.BackColor = System.Drawing.SystemColors.Control
        Me.cmdLoadProducts_1.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdLoadProducts_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdLoadProducts_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdLoadProducts_1.Location = New System.Drawing.Point(311, 59)
        Me.cmdLoadProducts_1.Name = "cmdLoadProducts_1"
        Me.cmdLoadProducts_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdLoadProducts_1.Size = New System.Drawing.Size(188, 24)
        Me.cmdLoadProducts_1.TabIndex = 23
        Me.cmdLoadProducts_1.Text = "Load Next Set of Products"
        Me.cmdLoadProducts_1.UseVisualStyleBackColor = True
        Me.cmdLoadProducts_1.Visible = False
        '
        'cboSort
        '
        Me.cboSort.BackColor = System.Drawing.SystemColors.Window
        Me.cboSort.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboSort.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSort.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboSort.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboSort.Items.AddRange(New Object() {"Display Name          DisplayName            ", "Results ID               ContactID", "Date Updated         UpdatedOn"})
        Me.cboSort.Location = New System.Drawing.Point(369, 9)
        Me.cboSort.Name = "cboSort"
        Me.cboSort.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboSort.Size = New System.Drawing.Size(113, 21)
        Me.cboSort.TabIndex = 21
        '
        'chkExclude
        '
        Me.chkExclude.BackColor = System.Drawing.SystemColors.Control
        Me.chkExclude.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkExclude.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkExclude.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkExclude.Location = New System.Drawing.Point(493, 7)
        Me.chkExclude.Name = "chkExclude"
        Me.chkExclude.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkExclude.Size = New System.Drawing.Size(61, 20)
        Me.chkExclude.TabIndex = 14
        Me.chkExclude.Text = "Exclude records already exported"
        Me.chkExclude.UseVisualStyleBackColor = True
        Me.chkExclude.Visible = False
        '
        'cmdLoadProducts_0
        '
        Me.cmdLoadProducts_0.BackColor = System.Drawing.SystemColors.Control
        Me.cmdLoadProducts_0.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdLoadProducts_0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdLoadProducts_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdLoadProducts_0.Location = New System.Drawing.Point(311, 32)
        Me.cmdLoadProducts_0.Name = "cmdLoadProducts_0"
        Me.cmdLoadProducts_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdLoadProducts_0.Size = New System.Drawing.Size(188, 24)
        Me.cmdLoadProducts_0.TabIndex = 13
        Me.cmdLoadProducts_0.Text = "&Load Products into the Grid Below"
        Me.cmdLoadProducts_0.UseVisualStyleBackColor = True
        '
        'chkExcludeN
        '
        Me.chkExcludeN.BackColor = System.Drawing.SystemColors.Control
        Me.chkExcludeN.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkExcludeN.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkExcludeN.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkExcludeN.Location = New System.Drawing.Point(25, 35)
        Me.chkExcludeN.Name = "chkExcludeN"
        Me.chkExcludeN.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkExcludeN.Size = New System.Drawing.Size(235, 20)
        Me.chkExcludeN.TabIndex = 12
        Me.chkExcludeN.Text = "Only include Records not yet in QuickBooks"
        Me.chkExcludeN.UseVisualStyleBackColor = True
        '
        'cmdAllSelect
        '
        Me.cmdAllSelect.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAllSelect.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdAllSelect.Enabled = False
        Me.cmdAllSelect.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAllSelect.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdAllSelect.Location = New System.Drawing.Point(529, 35)
        Me.cmdAllSelect.Name = "cmdAllSelect"
        Me.cmdAllSelect.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdAllSelect.Size = New System.Drawing.Size(76, 21)
        Me.cmdAllSelect.TabIndex = 11
        Me.cmdAllSelect.Text = "&Select All"
        Me.cmdAllSelect.UseVisualStyleBackColor = True
        '
        'cmdAllUnselect
        '
        Me.cmdAllUnselect.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAllUnselect.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdAllUnselect.Enabled = False
        Me.cmdAllUnselect.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAllUnselect.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdAllUnselect.Location = New System.Drawing.Point(530, 59)
        Me.cmdAllUnselect.Name = "cmdAllUnselect"
        Me.cmdAllUnselect.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdAllUnselect.Size = New System.Drawing.Size(76, 21)
        Me.cmdAllUnselect.TabIndex = 10
        Me.cmdAllUnselect.Text = "&Unselect All"
        Me.cmdAllUnselect.UseVisualStyleBackColor = True
        '
        'dtmProdModDate
        '
        Me.dtmProdModDate.HourFormat = VBP_Controls.ctlDateBox.HourFormatType.Format12Hour
        Me.dtmProdModDate.Location = New System.Drawing.Point(170, 14)
        Me.dtmProdModDate.MinuteChange = 0
        Me.dtmProdModDate.MouseIcon = System.Windows.Forms.Cursors.IBeam
        Me.dtmProdModDate.Name = "dtmProdModDate"
        Me.dtmProdModDate.SelLength = 0
        Me.dtmProdModDate.SelStart = 0
        Me.dtmProdModDate.SelText = ""
        Me.dtmProdModDate.ShowCentury = True
        Me.dtmProdModDate.ShowDateDrop = True
        Me.dtmProdModDate.ShowSpinner = True
        Me.dtmProdModDate.ShowTime = False
        Me.dtmProdModDate.Size = New System.Drawing.Size(97, 20)
        Me.dtmProdModDate.TabIndex = 15
        Me.dtmProdModDate.ToolTip = ""
        Me.dtmProdModDate.UseAMPM = False
        Me.dtmProdModDate.Value = New Date(CType(0, Long))
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(317, 11)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(46, 17)
        Me.Label1.TabIndex = 22
        Me.Label1.Text = "Sort By"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblLoaded
        '
        Me.lblLoaded.BackColor = System.Drawing.SystemColors.Control
        Me.lblLoaded.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblLoaded.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLoaded.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLoaded.Location = New System.Drawing.Point(13, 68)
        Me.lblLoaded.Name = "lblLoaded"
        Me.lblLoaded.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblLoaded.Size = New System.Drawing.Size(272, 17)
        Me.lblLoaded.TabIndex = 19
        Me.lblLoaded.Text = "(Loaded 1000 of 2400 records)"
        Me.lblLoaded.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.lblLoaded.Visible = False
        '
        'lblStarting
        '
        Me.lblStarting.BackColor = System.Drawing.SystemColors.Control
        Me.lblStarting.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblStarting.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStarting.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblStarting.Location = New System.Drawing.Point(17, 17)
        Me.lblStarting.Name = "lblStarting"
        Me.lblStarting.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblStarting.Size = New System.Drawing.Size(145, 17)
        Me.lblStarting.TabIndex = 16
        Me.lblStarting.Text = "Products modified on or after"
        Me.lblStarting.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblGrdPick
        '
        Me.lblGrdPick.BackColor = System.Drawing.SystemColors.Control
        Me.lblGrdPick.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblGrdPick.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGrdPick.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblGrdPick.Location = New System.Drawing.Point(21, 101)
        Me.lblGrdPick.Name = "lblGrdPick"
        Me.lblGrdPick.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblGrdPick.Size = New System.Drawing.Size(505, 17)
        Me.lblGrdPick.TabIndex = 18
        Me.lblGrdPick.Text = "Place a 'y' next to each Product that you wish to export.  Use the keyboard or cl" &
    "ick to change y/n."
        '
        'lblTitle
        '
        Me.lblTitle.BackColor = System.Drawing.SystemColors.Control
        Me.lblTitle.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTitle.Location = New System.Drawing.Point(165, 18)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTitle.Size = New System.Drawing.Size(348, 21)
        Me.lblTitle.TabIndex = 0
        Me.lblTitle.Text = "QBI Export:  Products / Items"
        Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'QBIExportProductsForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(671, 473)
        Me.Controls.Add(Me.cmdDebug)
        Me.Controls.Add(Me.fraProcessing)
        Me.Controls.Add(Me.fraGUI)
        Me.Controls.Add(Me.lblTitle)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Location = New System.Drawing.Point(4, 23)
        Me.Name = "QBIExportProductsForm"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Product Export"
        Me.fraProcessing.ResumeLayout(False)
        Me.fraProcessing.PerformLayout()
        Me.fraGUI.ResumeLayout(False)
        Me.fraButtons.ResumeLayout(False)
        Me.FraImportInfo.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lvwPick As System.Windows.Forms.ListView
    Friend WithEvents lcID As System.Windows.Forms.ColumnHeader
    Friend WithEvents lcDispName As System.Windows.Forms.ColumnHeader
    Friend WithEvents lcZip As System.Windows.Forms.ColumnHeader
    Friend WithEvents lcCity As System.Windows.Forms.ColumnHeader
    Friend WithEvents lcPhone As System.Windows.Forms.ColumnHeader
    Friend WithEvents lcCompany As System.Windows.Forms.ColumnHeader
#End Region
End Class
