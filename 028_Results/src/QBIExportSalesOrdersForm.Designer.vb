<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class QBIExportSalesOrdersForm
    Inherits System.Windows.Forms.Form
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
	Public WithEvents tmrAllStart As System.Windows.Forms.Timer
    Public WithEvents cmdDebug As Button
    Public WithEvents cmdViewLogDet As Button
    Public WithEvents cmdViewLog As Button
    Public WithEvents cmdRedispGrid As Button
    Public WithEvents txtProgGen As TextBox
    Public WithEvents txtProgress As TextBox
    Public WithEvents lblSalesOrders As Label
    Public WithEvents lblSalesOrdersProcessed As Label
    Public WithEvents lblProgressLbl As Label
    Public WithEvents fraProcessing As GroupBox
    Public WithEvents cmdProcess As Button
    Public WithEvents cmdExit As Button
    Public WithEvents cmdHelp As Button
    Public WithEvents fraButtons As GroupBox
    Public WithEvents chkProdActivation As CheckBox
    Public WithEvents chkExclude As CheckBox
    Public WithEvents cmdLoadSalesOrders_0 As Button
    Public WithEvents cmdAllSelect As Button
    Public WithEvents cmdAllUnselect As Button
    Public WithEvents dtmInvModDate As VBP_Controls.ctlDateBox
    Public WithEvents lblStarting As Label
    Public WithEvents FraImportInfo As GroupBox
    Public WithEvents lblGrdPick As Label
    Public WithEvents fraGUI As GroupBox
    Public WithEvents Label1 As Label
    Public WithEvents lblTitle As Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim ListViewItem1 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("1100")
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdViewLogDet = New System.Windows.Forms.Button()
        Me.cmdViewLog = New System.Windows.Forms.Button()
        Me.cmdRedispGrid = New System.Windows.Forms.Button()
        Me.cmdProcess = New System.Windows.Forms.Button()
        Me.cmdExit = New System.Windows.Forms.Button()
        Me.cmdHelp = New System.Windows.Forms.Button()
        Me.cmdOpen = New System.Windows.Forms.Button()
        Me.tmrAllStart = New System.Windows.Forms.Timer(Me.components)
        Me.cmdDebug = New System.Windows.Forms.Button()
        Me.fraProcessing = New System.Windows.Forms.GroupBox()
        Me.txtProgGen = New System.Windows.Forms.TextBox()
        Me.txtProgress = New System.Windows.Forms.TextBox()
        Me.lblSalesOrders = New System.Windows.Forms.Label()
        Me.lblSalesOrdersProcessed = New System.Windows.Forms.Label()
        Me.lblProgressLbl = New System.Windows.Forms.Label()
        Me.fraGUI = New System.Windows.Forms.GroupBox()
        Me.lvwPick = New System.Windows.Forms.ListView()
        Me.lcID = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lcDispName = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lcZip = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lcCity = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lcPhone = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lcCompany = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.fraButtons = New System.Windows.Forms.GroupBox()
        Me.FraImportInfo = New System.Windows.Forms.GroupBox()
        Me.cmdLoadSalesOrders_1 = New System.Windows.Forms.Button()
        Me.chkProdActivation = New System.Windows.Forms.CheckBox()
        Me.chkExclude = New System.Windows.Forms.CheckBox()
        Me.cmdLoadSalesOrders_0 = New System.Windows.Forms.Button()
        Me.cmdAllSelect = New System.Windows.Forms.Button()
        Me.cmdAllUnselect = New System.Windows.Forms.Button()
        Me.dtmInvModDate = New VBP_Controls.ctlDateBox()
        Me.lblStarting = New System.Windows.Forms.Label()
        Me.lblGrdPick = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.fraProcessing.SuspendLayout()
        Me.fraGUI.SuspendLayout()
        Me.fraButtons.SuspendLayout()
        Me.FraImportInfo.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdViewLogDet
        '
        Me.cmdViewLogDet.BackColor = System.Drawing.SystemColors.Control
        Me.cmdViewLogDet.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdViewLogDet.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdViewLogDet.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdViewLogDet.Location = New System.Drawing.Point(261, 114)
        Me.cmdViewLogDet.Name = "cmdViewLogDet"
        Me.cmdViewLogDet.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdViewLogDet.Size = New System.Drawing.Size(102, 25)
        Me.cmdViewLogDet.TabIndex = 20
        Me.cmdViewLogDet.Text = "&View Details Log"
        Me.ToolTip1.SetToolTip(Me.cmdViewLogDet, "View the log file")
        Me.cmdViewLogDet.UseVisualStyleBackColor = True
        Me.cmdViewLogDet.Visible = False
        '
        'cmdViewLog
        '
        Me.cmdViewLog.BackColor = System.Drawing.SystemColors.Control
        Me.cmdViewLog.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdViewLog.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdViewLog.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdViewLog.Location = New System.Drawing.Point(176, 114)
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
        Me.cmdRedispGrid.Location = New System.Drawing.Point(96, 114)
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
        Me.cmdProcess.Location = New System.Drawing.Point(18, 12)
        Me.cmdProcess.Name = "cmdProcess"
        Me.cmdProcess.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdProcess.Size = New System.Drawing.Size(269, 25)
        Me.cmdProcess.TabIndex = 28
        Me.cmdProcess.Text = "E&xport Selected Sales Orders into QB"
        Me.ToolTip1.SetToolTip(Me.cmdProcess, "Export all records in the grid marked with a 'y'")
        Me.cmdProcess.UseVisualStyleBackColor = True
        '
        'cmdExit
        '
        Me.cmdExit.BackColor = System.Drawing.SystemColors.Control
        Me.cmdExit.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdExit.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdExit.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdExit.Location = New System.Drawing.Point(383, 12)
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
        Me.cmdHelp.Location = New System.Drawing.Point(301, 12)
        Me.cmdHelp.Name = "cmdHelp"
        Me.cmdHelp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdHelp.Size = New System.Drawing.Size(67, 25)
        Me.cmdHelp.TabIndex = 26
        Me.cmdHelp.Text = "&Help"
        Me.ToolTip1.SetToolTip(Me.cmdHelp, "On-Line Help")
        Me.cmdHelp.UseVisualStyleBackColor = True
        '
        'cmdOpen
        '
        Me.cmdOpen.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOpen.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOpen.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOpen.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOpen.Location = New System.Drawing.Point(495, 12)
        Me.cmdOpen.Name = "cmdOpen"
        Me.cmdOpen.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOpen.Size = New System.Drawing.Size(119, 25)
        Me.cmdOpen.TabIndex = 29
        Me.cmdOpen.Text = "&Open Transacs"
        Me.ToolTip1.SetToolTip(Me.cmdOpen, "Export all records in the grid marked with a 'y'")
        Me.cmdOpen.UseVisualStyleBackColor = True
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
        Me.cmdDebug.TabIndex = 19
        Me.cmdDebug.Text = "debug"
        Me.cmdDebug.UseVisualStyleBackColor = True
        Me.cmdDebug.Visible = False
        '
        'fraProcessing
        '
        Me.fraProcessing.BackColor = System.Drawing.SystemColors.Control
        Me.fraProcessing.Controls.Add(Me.cmdViewLogDet)
        Me.fraProcessing.Controls.Add(Me.cmdViewLog)
        Me.fraProcessing.Controls.Add(Me.cmdRedispGrid)
        Me.fraProcessing.Controls.Add(Me.txtProgGen)
        Me.fraProcessing.Controls.Add(Me.txtProgress)
        Me.fraProcessing.Controls.Add(Me.lblSalesOrders)
        Me.fraProcessing.Controls.Add(Me.lblSalesOrdersProcessed)
        Me.fraProcessing.Controls.Add(Me.lblProgressLbl)
        Me.fraProcessing.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraProcessing.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraProcessing.Location = New System.Drawing.Point(88, 260)
        Me.fraProcessing.Name = "fraProcessing"
        Me.fraProcessing.Padding = New System.Windows.Forms.Padding(0)
        Me.fraProcessing.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraProcessing.Size = New System.Drawing.Size(577, 146)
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
        Me.txtProgGen.Location = New System.Drawing.Point(69, 41)
        Me.txtProgGen.MaxLength = 0
        Me.txtProgGen.Name = "txtProgGen"
        Me.txtProgGen.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtProgGen.Size = New System.Drawing.Size(361, 20)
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
        Me.txtProgress.Location = New System.Drawing.Point(70, 67)
        Me.txtProgress.MaxLength = 0
        Me.txtProgress.Name = "txtProgress"
        Me.txtProgress.ReadOnly = True
        Me.txtProgress.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtProgress.Size = New System.Drawing.Size(360, 20)
        Me.txtProgress.TabIndex = 3
        Me.txtProgress.TabStop = False
        Me.txtProgress.Text = "Starting..."
        '
        'lblSalesOrders
        '
        Me.lblSalesOrders.BackColor = System.Drawing.SystemColors.Control
        Me.lblSalesOrders.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSalesOrders.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSalesOrders.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSalesOrders.Location = New System.Drawing.Point(12, 92)
        Me.lblSalesOrders.Name = "lblSalesOrders"
        Me.lblSalesOrders.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSalesOrders.Size = New System.Drawing.Size(85, 17)
        Me.lblSalesOrders.TabIndex = 24
        Me.lblSalesOrders.Text = "Sales Orders:"
        Me.lblSalesOrders.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblSalesOrders.Visible = False
        '
        'lblSalesOrdersProcessed
        '
        Me.lblSalesOrdersProcessed.BackColor = System.Drawing.SystemColors.Control
        Me.lblSalesOrdersProcessed.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSalesOrdersProcessed.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSalesOrdersProcessed.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSalesOrdersProcessed.Location = New System.Drawing.Point(108, 92)
        Me.lblSalesOrdersProcessed.Name = "lblSalesOrdersProcessed"
        Me.lblSalesOrdersProcessed.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSalesOrdersProcessed.Size = New System.Drawing.Size(361, 17)
        Me.lblSalesOrdersProcessed.TabIndex = 23
        Me.lblSalesOrdersProcessed.Text = "Sales Orders modified on or after"
        Me.lblSalesOrdersProcessed.Visible = False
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
        Me.fraGUI.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.fraGUI.BackColor = System.Drawing.SystemColors.Control
        Me.fraGUI.Controls.Add(Me.lvwPick)
        Me.fraGUI.Controls.Add(Me.fraButtons)
        Me.fraGUI.Controls.Add(Me.FraImportInfo)
        Me.fraGUI.Controls.Add(Me.lblGrdPick)
        Me.fraGUI.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraGUI.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraGUI.Location = New System.Drawing.Point(5, 61)
        Me.fraGUI.Name = "fraGUI"
        Me.fraGUI.Padding = New System.Windows.Forms.Padding(0)
        Me.fraGUI.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraGUI.Size = New System.Drawing.Size(664, 392)
        Me.fraGUI.TabIndex = 8
        Me.fraGUI.TabStop = False
        '
        'lvwPick
        '
        Me.lvwPick.AllowColumnReorder = True
        Me.lvwPick.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.lvwPick.CheckBoxes = True
        Me.lvwPick.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.lcID, Me.lcDispName, Me.lcZip, Me.lcCity, Me.lcPhone, Me.lcCompany})
        Me.lvwPick.FullRowSelect = True
        Me.lvwPick.GridLines = True
        ListViewItem1.StateImageIndex = 0
        Me.lvwPick.Items.AddRange(New System.Windows.Forms.ListViewItem() {ListViewItem1})
        Me.lvwPick.Location = New System.Drawing.Point(22, 117)
        Me.lvwPick.MultiSelect = False
        Me.lvwPick.Name = "lvwPick"
        Me.lvwPick.Size = New System.Drawing.Size(635, 209)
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
        Me.fraButtons.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.fraButtons.BackColor = System.Drawing.SystemColors.Control
        Me.fraButtons.Controls.Add(Me.cmdOpen)
        Me.fraButtons.Controls.Add(Me.cmdProcess)
        Me.fraButtons.Controls.Add(Me.cmdExit)
        Me.fraButtons.Controls.Add(Me.cmdHelp)
        Me.fraButtons.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraButtons.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraButtons.Location = New System.Drawing.Point(28, 348)
        Me.fraButtons.Name = "fraButtons"
        Me.fraButtons.Padding = New System.Windows.Forms.Padding(0)
        Me.fraButtons.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraButtons.Size = New System.Drawing.Size(629, 41)
        Me.fraButtons.TabIndex = 25
        Me.fraButtons.TabStop = False
        '
        'FraImportInfo
        '
        Me.FraImportInfo.BackColor = System.Drawing.SystemColors.Control
        Me.FraImportInfo.Controls.Add(Me.cmdLoadSalesOrders_1)
        Me.FraImportInfo.Controls.Add(Me.chkProdActivation)
        Me.FraImportInfo.Controls.Add(Me.chkExclude)
        Me.FraImportInfo.Controls.Add(Me.cmdLoadSalesOrders_0)
        Me.FraImportInfo.Controls.Add(Me.cmdAllSelect)
        Me.FraImportInfo.Controls.Add(Me.cmdAllUnselect)
        Me.FraImportInfo.Controls.Add(Me.dtmInvModDate)
        Me.FraImportInfo.Controls.Add(Me.lblStarting)
        Me.FraImportInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FraImportInfo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FraImportInfo.Location = New System.Drawing.Point(22, 7)
        Me.FraImportInfo.Name = "FraImportInfo"
        Me.FraImportInfo.Padding = New System.Windows.Forms.Padding(0)
        Me.FraImportInfo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FraImportInfo.Size = New System.Drawing.Size(620, 87)
        Me.FraImportInfo.TabIndex = 9
        Me.FraImportInfo.TabStop = False
        Me.FraImportInfo.Text = "Record selection"
        '
        'cmdLoadSalesOrders_1
        '
        Me.cmdLoadSalesOrders_1.BackColor = System.Drawing.SystemColors.Control
        Me.cmdLoadSalesOrders_1.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdLoadSalesOrders_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdLoadSalesOrders_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdLoadSalesOrders_1.Location = New System.Drawing.Point(310, 59)
        Me.cmdLoadSalesOrders_1.Name = "cmdLoadSalesOrders_1"
        Me.cmdLoadSalesOrders_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdLoadSalesOrders_1.Size = New System.Drawing.Size(192, 24)
        Me.cmdLoadSalesOrders_1.TabIndex = 23
        Me.cmdLoadSalesOrders_1.Text = "Load Next Set of Data"
        Me.cmdLoadSalesOrders_1.UseVisualStyleBackColor = True
        Me.cmdLoadSalesOrders_1.Visible = False
        '
        'chkProdActivation
        '
        Me.chkProdActivation.BackColor = System.Drawing.SystemColors.Control
        Me.chkProdActivation.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkProdActivation.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkProdActivation.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkProdActivation.Location = New System.Drawing.Point(24, 44)
        Me.chkProdActivation.Name = "chkProdActivation"
        Me.chkProdActivation.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkProdActivation.Size = New System.Drawing.Size(168, 36)
        Me.chkProdActivation.TabIndex = 22
        Me.chkProdActivation.Text = "Activate inactive items prior to export and reset when done"
        Me.chkProdActivation.UseVisualStyleBackColor = True
        '
        'chkExclude
        '
        Me.chkExclude.BackColor = System.Drawing.SystemColors.Control
        Me.chkExclude.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkExclude.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkExclude.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkExclude.Location = New System.Drawing.Point(295, 8)
        Me.chkExclude.Name = "chkExclude"
        Me.chkExclude.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkExclude.Size = New System.Drawing.Size(228, 20)
        Me.chkExclude.TabIndex = 13
        Me.chkExclude.Text = "Exclude records already exported"
        Me.chkExclude.UseVisualStyleBackColor = True
        '
        'cmdLoadSalesOrders_0
        '
        Me.cmdLoadSalesOrders_0.BackColor = System.Drawing.SystemColors.Control
        Me.cmdLoadSalesOrders_0.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdLoadSalesOrders_0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdLoadSalesOrders_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdLoadSalesOrders_0.Location = New System.Drawing.Point(311, 30)
        Me.cmdLoadSalesOrders_0.Name = "cmdLoadSalesOrders_0"
        Me.cmdLoadSalesOrders_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdLoadSalesOrders_0.Size = New System.Drawing.Size(192, 24)
        Me.cmdLoadSalesOrders_0.TabIndex = 12
        Me.cmdLoadSalesOrders_0.Text = "&Load Sales Orders into the Grid Below"
        Me.cmdLoadSalesOrders_0.UseVisualStyleBackColor = True
        '
        'cmdAllSelect
        '
        Me.cmdAllSelect.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAllSelect.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdAllSelect.Enabled = False
        Me.cmdAllSelect.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAllSelect.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdAllSelect.Location = New System.Drawing.Point(529, 20)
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
        Me.cmdAllUnselect.Location = New System.Drawing.Point(530, 44)
        Me.cmdAllUnselect.Name = "cmdAllUnselect"
        Me.cmdAllUnselect.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdAllUnselect.Size = New System.Drawing.Size(76, 21)
        Me.cmdAllUnselect.TabIndex = 10
        Me.cmdAllUnselect.Text = "&Unselect All"
        Me.cmdAllUnselect.UseVisualStyleBackColor = True
        '
        'dtmInvModDate
        '
        Me.dtmInvModDate.HourFormat = VBP_Controls.ctlDateBox.HourFormatType.Format24Hour
        Me.dtmInvModDate.Location = New System.Drawing.Point(181, 18)
        Me.dtmInvModDate.MinuteChange = 0
        Me.dtmInvModDate.MouseIcon = System.Windows.Forms.Cursors.IBeam
        Me.dtmInvModDate.Name = "dtmInvModDate"
        Me.dtmInvModDate.SelLength = 0
        Me.dtmInvModDate.SelStart = 0
        Me.dtmInvModDate.SelText = ""
        Me.dtmInvModDate.ShowCentury = True
        Me.dtmInvModDate.ShowDateDrop = True
        Me.dtmInvModDate.ShowSpinner = True
        Me.dtmInvModDate.ShowTime = False
        Me.dtmInvModDate.Size = New System.Drawing.Size(97, 20)
        Me.dtmInvModDate.TabIndex = 14
        Me.dtmInvModDate.ToolTip = ""
        Me.dtmInvModDate.UseAMPM = False
        Me.dtmInvModDate.Value = New Date(CType(0, Long))
        '
        'lblStarting
        '
        Me.lblStarting.BackColor = System.Drawing.SystemColors.Control
        Me.lblStarting.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblStarting.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStarting.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblStarting.Location = New System.Drawing.Point(6, 20)
        Me.lblStarting.Name = "lblStarting"
        Me.lblStarting.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblStarting.Size = New System.Drawing.Size(169, 13)
        Me.lblStarting.TabIndex = 15
        Me.lblStarting.Text = "Sales Orders modified on or after"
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
        Me.lblGrdPick.TabIndex = 17
        Me.lblGrdPick.Text = "Place a 'y' next to each Sales Order that you wish to export.  Use the keyboard or" &
    " click to change y/n."
        '
        'Label1
        '
        Me.Label1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(56, 41)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(553, 17)
        Me.Label1.TabIndex = 21
        Me.Label1.Text = "(Items originally created in QB are NOT exported)"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblTitle
        '
        Me.lblTitle.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblTitle.BackColor = System.Drawing.SystemColors.Control
        Me.lblTitle.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTitle.Location = New System.Drawing.Point(57, 18)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTitle.Size = New System.Drawing.Size(553, 20)
        Me.lblTitle.TabIndex = 0
        Me.lblTitle.Text = "Export Sales Orders or Quotes or Purchase Orders or Checks to QB"
        Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'QBIExportSalesOrdersForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(675, 453)
        Me.Controls.Add(Me.cmdDebug)
        Me.Controls.Add(Me.fraProcessing)
        Me.Controls.Add(Me.fraGUI)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblTitle)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Location = New System.Drawing.Point(4, 23)
        Me.Name = "QBIExportSalesOrdersForm"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Sales Order Export"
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
    Public WithEvents cmdLoadSalesOrders_1 As Button
    Public WithEvents cmdOpen As Button
#End Region 
End Class
