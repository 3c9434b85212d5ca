<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class QBIExportTimesheetsForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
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
    Public WithEvents txtAllDayHours As System.Windows.Forms.TextBox
    Public WithEvents cmdHelp As System.Windows.Forms.Button
    Public WithEvents cmdExit As System.Windows.Forms.Button
    Public WithEvents cmdProcess As System.Windows.Forms.Button
    Public WithEvents frmBottom As System.Windows.Forms.GroupBox
    Public WithEvents cbTimeUsedForPayroll As System.Windows.Forms.CheckBox
    Public WithEvents cbDoVendorHours As System.Windows.Forms.CheckBox
    Public WithEvents chkVendPreview As System.Windows.Forms.CheckBox
    Public WithEvents cbDoVendors As System.Windows.Forms.CheckBox
    Public WithEvents chkOnlyApproved As System.Windows.Forms.CheckBox
    Public WithEvents cbDoEmployees As System.Windows.Forms.CheckBox
    Public WithEvents cboDuration As System.Windows.Forms.ComboBox
    Public WithEvents chkOnlyCompleted As System.Windows.Forms.CheckBox
    Public WithEvents chkOnlyPublic As System.Windows.Forms.CheckBox
    Public WithEvents chkOnlyNon0 As System.Windows.Forms.CheckBox
    Public WithEvents cboSort As System.Windows.Forms.ComboBox
    Public WithEvents cmdLoadTimesheets As System.Windows.Forms.Button
    Public WithEvents chkExcludeN As System.Windows.Forms.CheckBox
    Public WithEvents cmdAllSelect As System.Windows.Forms.Button
    Public WithEvents cmdAllUnselect As System.Windows.Forms.Button
    Public WithEvents dtmStartDate As VBP_Controls.ctlDateBox
    Public WithEvents dtmEndDate As VBP_Controls.ctlDateBox
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents lblLoaded As System.Windows.Forms.Label
    Public WithEvents lblStarting As System.Windows.Forms.Label
    Public WithEvents FraImportInfo As System.Windows.Forms.GroupBox
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents lblGrdPick As System.Windows.Forms.Label
    Public WithEvents fraGUI As System.Windows.Forms.GroupBox
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents lvwPick As System.Windows.Forms.ListView
    Friend WithEvents lcID As System.Windows.Forms.ColumnHeader
    Friend WithEvents lcDispName As System.Windows.Forms.ColumnHeader
    Friend WithEvents lcZip As System.Windows.Forms.ColumnHeader
    Friend WithEvents lcCity As System.Windows.Forms.ColumnHeader
    Friend WithEvents lcPhone As System.Windows.Forms.ColumnHeader
    Friend WithEvents lcCompany As System.Windows.Forms.ColumnHeader
    Public WithEvents cmdViewDetailLog As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim ListViewItem2 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("1100")
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdViewLog = New System.Windows.Forms.Button()
        Me.cmdRedispGrid = New System.Windows.Forms.Button()
        Me.cmdHelp = New System.Windows.Forms.Button()
        Me.cmdExit = New System.Windows.Forms.Button()
        Me.cmdProcess = New System.Windows.Forms.Button()
        Me.cmdLoadTimesheets = New System.Windows.Forms.Button()
        Me.tmrAllStart = New System.Windows.Forms.Timer(Me.components)
        Me.cmdDebug = New System.Windows.Forms.Button()
        Me.fraProcessing = New System.Windows.Forms.GroupBox()
        Me.txtProgGen = New System.Windows.Forms.TextBox()
        Me.txtProgress = New System.Windows.Forms.TextBox()
        Me.lblProgressLbl = New System.Windows.Forms.Label()
        Me.fraGUI = New System.Windows.Forms.GroupBox()
        Me.lvwPick = New System.Windows.Forms.ListView()
        Me.lcID = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lcDispName = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lcZip = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lcCity = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lcPhone = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lcCompany = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.txtAllDayHours = New System.Windows.Forms.TextBox()
        Me.frmBottom = New System.Windows.Forms.GroupBox()
        Me.FraImportInfo = New System.Windows.Forms.GroupBox()
        Me.cbTimeUsedForPayroll = New System.Windows.Forms.CheckBox()
        Me.cbDoVendorHours = New System.Windows.Forms.CheckBox()
        Me.chkVendPreview = New System.Windows.Forms.CheckBox()
        Me.cbDoVendors = New System.Windows.Forms.CheckBox()
        Me.chkOnlyApproved = New System.Windows.Forms.CheckBox()
        Me.cbDoEmployees = New System.Windows.Forms.CheckBox()
        Me.cboDuration = New System.Windows.Forms.ComboBox()
        Me.chkOnlyCompleted = New System.Windows.Forms.CheckBox()
        Me.chkOnlyPublic = New System.Windows.Forms.CheckBox()
        Me.chkOnlyNon0 = New System.Windows.Forms.CheckBox()
        Me.cboSort = New System.Windows.Forms.ComboBox()
        Me.chkExcludeN = New System.Windows.Forms.CheckBox()
        Me.cmdAllSelect = New System.Windows.Forms.Button()
        Me.cmdAllUnselect = New System.Windows.Forms.Button()
        Me.dtmStartDate = New VBP_Controls.ctlDateBox()
        Me.dtmEndDate = New VBP_Controls.ctlDateBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lblLoaded = New System.Windows.Forms.Label()
        Me.lblStarting = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.lblGrdPick = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.cmdViewDetailLog = New System.Windows.Forms.Button()
        Me.fraProcessing.SuspendLayout()
        Me.fraGUI.SuspendLayout()
        Me.frmBottom.SuspendLayout()
        Me.FraImportInfo.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdViewLog
        '
        Me.cmdViewLog.BackColor = System.Drawing.SystemColors.Control
        Me.cmdViewLog.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdViewLog.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdViewLog.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdViewLog.Location = New System.Drawing.Point(221, 94)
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
        Me.cmdRedispGrid.Location = New System.Drawing.Point(140, 94)
        Me.cmdRedispGrid.Name = "cmdRedispGrid"
        Me.cmdRedispGrid.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdRedispGrid.Size = New System.Drawing.Size(60, 24)
        Me.cmdRedispGrid.TabIndex = 6
        Me.cmdRedispGrid.Text = "&O.K."
        Me.ToolTip1.SetToolTip(Me.cmdRedispGrid, "Hide the Processing frame and restore the grid")
        Me.cmdRedispGrid.UseVisualStyleBackColor = True
        Me.cmdRedispGrid.Visible = False
        '
        'cmdHelp
        '
        Me.cmdHelp.BackColor = System.Drawing.SystemColors.Control
        Me.cmdHelp.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdHelp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdHelp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdHelp.Location = New System.Drawing.Point(358, 12)
        Me.cmdHelp.Name = "cmdHelp"
        Me.cmdHelp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdHelp.Size = New System.Drawing.Size(67, 25)
        Me.cmdHelp.TabIndex = 27
        Me.cmdHelp.Text = "&Help"
        Me.ToolTip1.SetToolTip(Me.cmdHelp, "On-Line Help")
        Me.cmdHelp.UseVisualStyleBackColor = True
        '
        'cmdExit
        '
        Me.cmdExit.BackColor = System.Drawing.SystemColors.Control
        Me.cmdExit.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdExit.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdExit.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdExit.Location = New System.Drawing.Point(440, 12)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdExit.Size = New System.Drawing.Size(67, 25)
        Me.cmdExit.TabIndex = 26
        Me.cmdExit.Text = "&Exit"
        Me.ToolTip1.SetToolTip(Me.cmdExit, "Exit this screen")
        Me.cmdExit.UseVisualStyleBackColor = True
        '
        'cmdProcess
        '
        Me.cmdProcess.BackColor = System.Drawing.SystemColors.Control
        Me.cmdProcess.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdProcess.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProcess.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdProcess.Location = New System.Drawing.Point(72, 12)
        Me.cmdProcess.Name = "cmdProcess"
        Me.cmdProcess.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdProcess.Size = New System.Drawing.Size(271, 25)
        Me.cmdProcess.TabIndex = 25
        Me.cmdProcess.Text = "E&xport Selected Timesheets / Bills into QuickBooks"
        Me.ToolTip1.SetToolTip(Me.cmdProcess, "Export all records in the grid marked with a 'y'")
        Me.cmdProcess.UseVisualStyleBackColor = True
        '
        'cmdLoadTimesheets
        '
        Me.cmdLoadTimesheets.BackColor = System.Drawing.SystemColors.Control
        Me.cmdLoadTimesheets.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdLoadTimesheets.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdLoadTimesheets.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdLoadTimesheets.Location = New System.Drawing.Point(347, 40)
        Me.cmdLoadTimesheets.Name = "cmdLoadTimesheets"
        Me.cmdLoadTimesheets.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdLoadTimesheets.Size = New System.Drawing.Size(188, 24)
        Me.cmdLoadTimesheets.TabIndex = 13
        Me.cmdLoadTimesheets.Text = "&Load All Timesheets into the Grid"
        Me.ToolTip1.SetToolTip(Me.cmdLoadTimesheets, "Select the Source File to Import from")
        Me.cmdLoadTimesheets.UseVisualStyleBackColor = True
        '
        'cmdDebug
        '
        Me.cmdDebug.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDebug.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdDebug.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDebug.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDebug.Location = New System.Drawing.Point(610, 31)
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
        Me.fraProcessing.Controls.Add(Me.cmdViewDetailLog)
        Me.fraProcessing.Controls.Add(Me.cmdViewLog)
        Me.fraProcessing.Controls.Add(Me.cmdRedispGrid)
        Me.fraProcessing.Controls.Add(Me.txtProgGen)
        Me.fraProcessing.Controls.Add(Me.txtProgress)
        Me.fraProcessing.Controls.Add(Me.lblProgressLbl)
        Me.fraProcessing.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraProcessing.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraProcessing.Location = New System.Drawing.Point(123, 309)
        Me.fraProcessing.Name = "fraProcessing"
        Me.fraProcessing.Padding = New System.Windows.Forms.Padding(0)
        Me.fraProcessing.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraProcessing.Size = New System.Drawing.Size(533, 139)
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
        Me.fraGUI.BackColor = System.Drawing.SystemColors.Control
        Me.fraGUI.Controls.Add(Me.lvwPick)
        Me.fraGUI.Controls.Add(Me.txtAllDayHours)
        Me.fraGUI.Controls.Add(Me.frmBottom)
        Me.fraGUI.Controls.Add(Me.FraImportInfo)
        Me.fraGUI.Controls.Add(Me.Label1)
        Me.fraGUI.Controls.Add(Me.Label5)
        Me.fraGUI.Controls.Add(Me.lblGrdPick)
        Me.fraGUI.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraGUI.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraGUI.Location = New System.Drawing.Point(4, 48)
        Me.fraGUI.Name = "fraGUI"
        Me.fraGUI.Padding = New System.Windows.Forms.Padding(0)
        Me.fraGUI.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraGUI.Size = New System.Drawing.Size(664, 485)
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
        ListViewItem2.StateImageIndex = 0
        Me.lvwPick.Items.AddRange(New System.Windows.Forms.ListViewItem() {ListViewItem2})
        Me.lvwPick.Location = New System.Drawing.Point(19, 170)
        Me.lvwPick.MultiSelect = False
        Me.lvwPick.Name = "lvwPick"
        Me.lvwPick.Size = New System.Drawing.Size(633, 87)
        Me.lvwPick.TabIndex = 35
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
        'txtAllDayHours
        '
        Me.txtAllDayHours.AcceptsReturn = True
        Me.txtAllDayHours.BackColor = System.Drawing.SystemColors.Window
        Me.txtAllDayHours.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtAllDayHours.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAllDayHours.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtAllDayHours.Location = New System.Drawing.Point(332, 148)
        Me.txtAllDayHours.MaxLength = 0
        Me.txtAllDayHours.Name = "txtAllDayHours"
        Me.txtAllDayHours.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtAllDayHours.Size = New System.Drawing.Size(29, 20)
        Me.txtAllDayHours.TabIndex = 32
        Me.txtAllDayHours.TabStop = False
        Me.txtAllDayHours.Text = "8"
        Me.txtAllDayHours.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.txtAllDayHours.Visible = False
        '
        'frmBottom
        '
        Me.frmBottom.BackColor = System.Drawing.SystemColors.Control
        Me.frmBottom.Controls.Add(Me.cmdHelp)
        Me.frmBottom.Controls.Add(Me.cmdExit)
        Me.frmBottom.Controls.Add(Me.cmdProcess)
        Me.frmBottom.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frmBottom.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frmBottom.Location = New System.Drawing.Point(16, 406)
        Me.frmBottom.Name = "frmBottom"
        Me.frmBottom.Padding = New System.Windows.Forms.Padding(0)
        Me.frmBottom.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.frmBottom.Size = New System.Drawing.Size(629, 45)
        Me.frmBottom.TabIndex = 24
        Me.frmBottom.TabStop = False
        '
        'FraImportInfo
        '
        Me.FraImportInfo.BackColor = System.Drawing.SystemColors.Control
        Me.FraImportInfo.Controls.Add(Me.cbTimeUsedForPayroll)
        Me.FraImportInfo.Controls.Add(Me.cbDoVendorHours)
        Me.FraImportInfo.Controls.Add(Me.chkVendPreview)
        Me.FraImportInfo.Controls.Add(Me.cbDoVendors)
        Me.FraImportInfo.Controls.Add(Me.chkOnlyApproved)
        Me.FraImportInfo.Controls.Add(Me.cbDoEmployees)
        Me.FraImportInfo.Controls.Add(Me.cboDuration)
        Me.FraImportInfo.Controls.Add(Me.chkOnlyCompleted)
        Me.FraImportInfo.Controls.Add(Me.chkOnlyPublic)
        Me.FraImportInfo.Controls.Add(Me.chkOnlyNon0)
        Me.FraImportInfo.Controls.Add(Me.cboSort)
        Me.FraImportInfo.Controls.Add(Me.cmdLoadTimesheets)
        Me.FraImportInfo.Controls.Add(Me.chkExcludeN)
        Me.FraImportInfo.Controls.Add(Me.cmdAllSelect)
        Me.FraImportInfo.Controls.Add(Me.cmdAllUnselect)
        Me.FraImportInfo.Controls.Add(Me.dtmStartDate)
        Me.FraImportInfo.Controls.Add(Me.dtmEndDate)
        Me.FraImportInfo.Controls.Add(Me.Label3)
        Me.FraImportInfo.Controls.Add(Me.lblLoaded)
        Me.FraImportInfo.Controls.Add(Me.lblStarting)
        Me.FraImportInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FraImportInfo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FraImportInfo.Location = New System.Drawing.Point(22, 3)
        Me.FraImportInfo.Name = "FraImportInfo"
        Me.FraImportInfo.Padding = New System.Windows.Forms.Padding(0)
        Me.FraImportInfo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FraImportInfo.Size = New System.Drawing.Size(632, 126)
        Me.FraImportInfo.TabIndex = 9
        Me.FraImportInfo.TabStop = False
        Me.FraImportInfo.Text = "Record selection"
        '
        'cbTimeUsedForPayroll
        '
        Me.cbTimeUsedForPayroll.BackColor = System.Drawing.SystemColors.Control
        Me.cbTimeUsedForPayroll.Checked = True
        Me.cbTimeUsedForPayroll.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbTimeUsedForPayroll.Cursor = System.Windows.Forms.Cursors.Default
        Me.cbTimeUsedForPayroll.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTimeUsedForPayroll.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cbTimeUsedForPayroll.Location = New System.Drawing.Point(439, 79)
        Me.cbTimeUsedForPayroll.Name = "cbTimeUsedForPayroll"
        Me.cbTimeUsedForPayroll.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cbTimeUsedForPayroll.Size = New System.Drawing.Size(109, 20)
        Me.cbTimeUsedForPayroll.TabIndex = 40
        Me.cbTimeUsedForPayroll.TabStop = False
        Me.cbTimeUsedForPayroll.Text = "Used for Payroll"
        Me.cbTimeUsedForPayroll.UseVisualStyleBackColor = True
        Me.cbTimeUsedForPayroll.Visible = False
        '
        'cbDoVendorHours
        '
        Me.cbDoVendorHours.BackColor = System.Drawing.SystemColors.Control
        Me.cbDoVendorHours.Cursor = System.Windows.Forms.Cursors.Default
        Me.cbDoVendorHours.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbDoVendorHours.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cbDoVendorHours.Location = New System.Drawing.Point(307, 79)
        Me.cbDoVendorHours.Name = "cbDoVendorHours"
        Me.cbDoVendorHours.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cbDoVendorHours.Size = New System.Drawing.Size(137, 20)
        Me.cbDoVendorHours.TabIndex = 39
        Me.cbDoVendorHours.TabStop = False
        Me.cbDoVendorHours.Text = "Output Vendor Hours"
        Me.cbDoVendorHours.UseVisualStyleBackColor = True
        '
        'chkVendPreview
        '
        Me.chkVendPreview.BackColor = System.Drawing.SystemColors.Control
        Me.chkVendPreview.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkVendPreview.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkVendPreview.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkVendPreview.Location = New System.Drawing.Point(307, 100)
        Me.chkVendPreview.Name = "chkVendPreview"
        Me.chkVendPreview.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkVendPreview.Size = New System.Drawing.Size(251, 20)
        Me.chkVendPreview.TabIndex = 38
        Me.chkVendPreview.TabStop = False
        Me.chkVendPreview.Text = "Preview Vendor Bills in Text File (no Bill Export)"
        Me.chkVendPreview.UseVisualStyleBackColor = True
        '
        'cbDoVendors
        '
        Me.cbDoVendors.BackColor = System.Drawing.SystemColors.Control
        Me.cbDoVendors.Checked = True
        Me.cbDoVendors.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbDoVendors.Cursor = System.Windows.Forms.Cursors.Default
        Me.cbDoVendors.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbDoVendors.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cbDoVendors.Location = New System.Drawing.Point(172, 99)
        Me.cbDoVendors.Name = "cbDoVendors"
        Me.cbDoVendors.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cbDoVendors.Size = New System.Drawing.Size(125, 20)
        Me.cbDoVendors.TabIndex = 37
        Me.cbDoVendors.TabStop = False
        Me.cbDoVendors.Text = "Bill Vendors"
        Me.cbDoVendors.UseVisualStyleBackColor = True
        '
        'chkOnlyApproved
        '
        Me.chkOnlyApproved.BackColor = System.Drawing.SystemColors.Control
        Me.chkOnlyApproved.Checked = True
        Me.chkOnlyApproved.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkOnlyApproved.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkOnlyApproved.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkOnlyApproved.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkOnlyApproved.Location = New System.Drawing.Point(172, 59)
        Me.chkOnlyApproved.Name = "chkOnlyApproved"
        Me.chkOnlyApproved.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkOnlyApproved.Size = New System.Drawing.Size(125, 20)
        Me.chkOnlyApproved.TabIndex = 36
        Me.chkOnlyApproved.TabStop = False
        Me.chkOnlyApproved.Text = "Approved Only"
        Me.chkOnlyApproved.UseVisualStyleBackColor = True
        '
        'cbDoEmployees
        '
        Me.cbDoEmployees.BackColor = System.Drawing.SystemColors.Control
        Me.cbDoEmployees.Checked = True
        Me.cbDoEmployees.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbDoEmployees.Cursor = System.Windows.Forms.Cursors.Default
        Me.cbDoEmployees.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbDoEmployees.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cbDoEmployees.Location = New System.Drawing.Point(172, 78)
        Me.cbDoEmployees.Name = "cbDoEmployees"
        Me.cbDoEmployees.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cbDoEmployees.Size = New System.Drawing.Size(125, 20)
        Me.cbDoEmployees.TabIndex = 35
        Me.cbDoEmployees.TabStop = False
        Me.cbDoEmployees.Text = "Process Employees"
        Me.cbDoEmployees.UseVisualStyleBackColor = True
        '
        'cboDuration
        '
        Me.cboDuration.BackColor = System.Drawing.SystemColors.Window
        Me.cboDuration.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboDuration.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDuration.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboDuration.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboDuration.Items.AddRange(New Object() {"Weekly", "Biweekly", "Twice a month", "Monthly"})
        Me.cboDuration.Location = New System.Drawing.Point(156, 12)
        Me.cboDuration.Name = "cboDuration"
        Me.cboDuration.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboDuration.Size = New System.Drawing.Size(97, 21)
        Me.cboDuration.TabIndex = 31
        Me.cboDuration.TabStop = False
        '
        'chkOnlyCompleted
        '
        Me.chkOnlyCompleted.BackColor = System.Drawing.SystemColors.Control
        Me.chkOnlyCompleted.Checked = True
        Me.chkOnlyCompleted.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkOnlyCompleted.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkOnlyCompleted.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkOnlyCompleted.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkOnlyCompleted.Location = New System.Drawing.Point(8, 60)
        Me.chkOnlyCompleted.Name = "chkOnlyCompleted"
        Me.chkOnlyCompleted.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkOnlyCompleted.Size = New System.Drawing.Size(158, 20)
        Me.chkOnlyCompleted.TabIndex = 30
        Me.chkOnlyCompleted.TabStop = False
        Me.chkOnlyCompleted.Text = "Exclude Pending Activities"
        Me.chkOnlyCompleted.UseVisualStyleBackColor = True
        '
        'chkOnlyPublic
        '
        Me.chkOnlyPublic.BackColor = System.Drawing.SystemColors.Control
        Me.chkOnlyPublic.Checked = True
        Me.chkOnlyPublic.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkOnlyPublic.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkOnlyPublic.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkOnlyPublic.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkOnlyPublic.Location = New System.Drawing.Point(8, 100)
        Me.chkOnlyPublic.Name = "chkOnlyPublic"
        Me.chkOnlyPublic.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkOnlyPublic.Size = New System.Drawing.Size(158, 20)
        Me.chkOnlyPublic.TabIndex = 29
        Me.chkOnlyPublic.TabStop = False
        Me.chkOnlyPublic.Text = "Exclude Private Activities"
        Me.chkOnlyPublic.UseVisualStyleBackColor = True
        '
        'chkOnlyNon0
        '
        Me.chkOnlyNon0.BackColor = System.Drawing.SystemColors.Control
        Me.chkOnlyNon0.Checked = True
        Me.chkOnlyNon0.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkOnlyNon0.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkOnlyNon0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkOnlyNon0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkOnlyNon0.Location = New System.Drawing.Point(8, 79)
        Me.chkOnlyNon0.Name = "chkOnlyNon0"
        Me.chkOnlyNon0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkOnlyNon0.Size = New System.Drawing.Size(158, 20)
        Me.chkOnlyNon0.TabIndex = 28
        Me.chkOnlyNon0.TabStop = False
        Me.chkOnlyNon0.Text = "Exclude 0 duration activities"
        Me.chkOnlyNon0.UseVisualStyleBackColor = True
        '
        'cboSort
        '
        Me.cboSort.BackColor = System.Drawing.SystemColors.Window
        Me.cboSort.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboSort.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSort.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboSort.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboSort.Items.AddRange(New Object() {"Display Name          DisplayName            ", "Results ID               ContactID", "Date Updated         UpdatedOn"})
        Me.cboSort.Location = New System.Drawing.Point(417, 9)
        Me.cboSort.Name = "cboSort"
        Me.cboSort.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboSort.Size = New System.Drawing.Size(45, 21)
        Me.cboSort.TabIndex = 21
        Me.cboSort.Visible = False
        '
        'chkExcludeN
        '
        Me.chkExcludeN.BackColor = System.Drawing.SystemColors.Control
        Me.chkExcludeN.Checked = True
        Me.chkExcludeN.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkExcludeN.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkExcludeN.Enabled = False
        Me.chkExcludeN.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkExcludeN.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkExcludeN.Location = New System.Drawing.Point(9, 36)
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
        Me.cmdAllSelect.Location = New System.Drawing.Point(549, 43)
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
        Me.cmdAllUnselect.Location = New System.Drawing.Point(550, 67)
        Me.cmdAllUnselect.Name = "cmdAllUnselect"
        Me.cmdAllUnselect.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdAllUnselect.Size = New System.Drawing.Size(76, 21)
        Me.cmdAllUnselect.TabIndex = 10
        Me.cmdAllUnselect.Text = "&Unselect All"
        Me.cmdAllUnselect.UseVisualStyleBackColor = True
        '
        'dtmStartDate
        '
        Me.dtmStartDate.HourFormat = VBP_Controls.ctlDateBox.HourFormatType.Format12Hour
        Me.dtmStartDate.Location = New System.Drawing.Point(54, 14)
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
        Me.dtmStartDate.TabIndex = 14
        Me.dtmStartDate.ToolTip = ""
        Me.dtmStartDate.UseAMPM = False
        Me.dtmStartDate.Value = New Date(CType(0, Long))
        '
        'dtmEndDate
        '
        Me.dtmEndDate.HourFormat = VBP_Controls.ctlDateBox.HourFormatType.Format12Hour
        Me.dtmEndDate.Location = New System.Drawing.Point(301, 12)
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
        Me.dtmEndDate.TabIndex = 22
        Me.dtmEndDate.ToolTip = ""
        Me.dtmEndDate.UseAMPM = False
        Me.dtmEndDate.Value = New Date(CType(0, Long))
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(256, 15)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(41, 17)
        Me.Label3.TabIndex = 23
        Me.Label3.Text = "Ending"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblLoaded
        '
        Me.lblLoaded.BackColor = System.Drawing.SystemColors.Control
        Me.lblLoaded.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblLoaded.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLoaded.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLoaded.Location = New System.Drawing.Point(496, 12)
        Me.lblLoaded.Name = "lblLoaded"
        Me.lblLoaded.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblLoaded.Size = New System.Drawing.Size(124, 17)
        Me.lblLoaded.TabIndex = 18
        Me.lblLoaded.Text = "(Loaded 1000 records)"
        Me.lblLoaded.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.lblLoaded.Visible = False
        '
        'lblStarting
        '
        Me.lblStarting.BackColor = System.Drawing.SystemColors.Control
        Me.lblStarting.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblStarting.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStarting.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblStarting.Location = New System.Drawing.Point(1, 17)
        Me.lblStarting.Name = "lblStarting"
        Me.lblStarting.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblStarting.Size = New System.Drawing.Size(49, 17)
        Me.lblStarting.TabIndex = 15
        Me.lblStarting.Text = "Starting "
        Me.lblStarting.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(20, 150)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(320, 17)
        Me.Label1.TabIndex = 34
        Me.Label1.Text = "An activity record flagged as ""All Day Activity"" is loaded as taking"
        Me.Label1.Visible = False
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(364, 150)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(28, 17)
        Me.Label5.TabIndex = 33
        Me.Label5.Text = "hours"
        Me.Label5.Visible = False
        '
        'lblGrdPick
        '
        Me.lblGrdPick.BackColor = System.Drawing.SystemColors.Control
        Me.lblGrdPick.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblGrdPick.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGrdPick.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblGrdPick.Location = New System.Drawing.Point(21, 133)
        Me.lblGrdPick.Name = "lblGrdPick"
        Me.lblGrdPick.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblGrdPick.Size = New System.Drawing.Size(505, 17)
        Me.lblGrdPick.TabIndex = 17
        Me.lblGrdPick.Text = "Place a 'y' next to each Timesheet that you wish to export.  Use the keyboard or " & _
            "double-click to change y/n."
        Me.lblGrdPick.Visible = False
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(447, 22)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(167, 21)
        Me.Label2.TabIndex = 20
        Me.Label2.Text = "(Only entries not yet in QB)"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblTitle
        '
        Me.lblTitle.BackColor = System.Drawing.SystemColors.Control
        Me.lblTitle.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTitle.Location = New System.Drawing.Point(177, 18)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTitle.Size = New System.Drawing.Size(268, 21)
        Me.lblTitle.TabIndex = 0
        Me.lblTitle.Text = "QBI Export: Timesheets"
        Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'cmdViewDetailLog
        '
        Me.cmdViewDetailLog.BackColor = System.Drawing.SystemColors.Control
        Me.cmdViewDetailLog.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdViewDetailLog.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdViewDetailLog.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdViewDetailLog.Location = New System.Drawing.Point(310, 93)
        Me.cmdViewDetailLog.Name = "cmdViewDetailLog"
        Me.cmdViewDetailLog.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdViewDetailLog.Size = New System.Drawing.Size(88, 25)
        Me.cmdViewDetailLog.TabIndex = 8
        Me.cmdViewDetailLog.Text = "View &detail log"
        Me.ToolTip1.SetToolTip(Me.cmdViewDetailLog, "View the log file")
        Me.cmdViewDetailLog.UseVisualStyleBackColor = True
        Me.cmdViewDetailLog.Visible = False
        '
        'QBIExportTimesheetsForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(724, 511)
        Me.Controls.Add(Me.cmdDebug)
        Me.Controls.Add(Me.fraProcessing)
        Me.Controls.Add(Me.fraGUI)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.lblTitle)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Location = New System.Drawing.Point(4, 23)
        Me.Name = "QBIExportTimesheetsForm"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Timesheet Export"
        Me.fraProcessing.ResumeLayout(False)
        Me.fraProcessing.PerformLayout()
        Me.fraGUI.ResumeLayout(False)
        Me.fraGUI.PerformLayout()
        Me.frmBottom.ResumeLayout(False)
        Me.FraImportInfo.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
