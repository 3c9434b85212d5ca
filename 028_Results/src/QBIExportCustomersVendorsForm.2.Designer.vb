Partial Class QBIExportCustomersVendorsForm
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim ListViewItem1 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("1100")
        Dim ListViewItem2 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("1100")
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdViewLogDet = New System.Windows.Forms.Button
        Me.cmdViewLog = New System.Windows.Forms.Button
        Me.cmdRedispGrid = New System.Windows.Forms.Button
        Me.cmdProcess = New System.Windows.Forms.Button
        Me.cmdExit = New System.Windows.Forms.Button
        Me.cmdHelp = New System.Windows.Forms.Button
        Me.cmdOpen = New System.Windows.Forms.Button
        Me.tmrAllStart = New System.Windows.Forms.Timer(Me.components)
        Me.cmdDebug = New System.Windows.Forms.Button
        Me.fraProcessing = New System.Windows.Forms.GroupBox
        Me.txtProgGen = New System.Windows.Forms.TextBox
        Me.txtProgress = New System.Windows.Forms.TextBox
        Me.lblProgressLbl = New System.Windows.Forms.Label
        Me.fraGUI = New System.Windows.Forms.GroupBox
        Me.pnlTabControl = New System.Windows.Forms.Panel
        Me.tbcMain = New System.Windows.Forms.TabControl
        Me.tbpContracts = New System.Windows.Forms.TabPage
        Me.cmdAllUnselect = New System.Windows.Forms.Button
        Me.cmdAllSelect = New System.Windows.Forms.Button
        Me.lblLvwPick = New System.Windows.Forms.Label
        Me.lvwPick = New System.Windows.Forms.ListView
        Me.lcID = New System.Windows.Forms.ColumnHeader
        Me.lcDispName = New System.Windows.Forms.ColumnHeader
        Me.lcZip = New System.Windows.Forms.ColumnHeader
        Me.lcCity = New System.Windows.Forms.ColumnHeader
        Me.lcPhone = New System.Windows.Forms.ColumnHeader
        Me.lcCompany = New System.Windows.Forms.ColumnHeader
        Me.tbpProjects = New System.Windows.Forms.TabPage
        Me.cmdAllUnSelectProj = New System.Windows.Forms.Button
        Me.cmdAllSelectProj = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.lvwPickProj = New System.Windows.Forms.ListView
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader4 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader5 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader6 = New System.Windows.Forms.ColumnHeader
        Me.fraButtons = New System.Windows.Forms.GroupBox
        Me.FraImportInfo = New System.Windows.Forms.GroupBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.CheckBox1 = New System.Windows.Forms.CheckBox
        Me.cboSort = New System.Windows.Forms.ComboBox
        Me.cmdLoadContacts_1 = New System.Windows.Forms.Button
        Me.chkExclude = New System.Windows.Forms.CheckBox
        Me.cmdLoadContacts_0 = New System.Windows.Forms.Button
        Me.chkExcludeN = New System.Windows.Forms.CheckBox
        Me.dtmCVModDate = New VBP_Controls.ctlDateBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.lblLoaded = New System.Windows.Forms.Label
        Me.lblStarting = New System.Windows.Forms.Label
        Me.lblTitle = New System.Windows.Forms.Label
        Me.lblNoModification = New System.Windows.Forms.Label
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.fraProcessing.SuspendLayout()
        Me.fraGUI.SuspendLayout()
        Me.pnlTabControl.SuspendLayout()
        Me.tbcMain.SuspendLayout()
        Me.tbpContracts.SuspendLayout()
        Me.tbpProjects.SuspendLayout()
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
        Me.cmdViewLogDet.Location = New System.Drawing.Point(285, 88)
        Me.cmdViewLogDet.Name = "cmdViewLogDet"
        Me.cmdViewLogDet.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdViewLogDet.Size = New System.Drawing.Size(102, 25)
        Me.cmdViewLogDet.TabIndex = 24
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
        Me.cmdViewLog.Location = New System.Drawing.Point(200, 88)
        Me.cmdViewLog.Name = "cmdViewLog"
        Me.cmdViewLog.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdViewLog.Size = New System.Drawing.Size(67, 25)
        Me.cmdViewLog.TabIndex = 7
        Me.cmdViewLog.Text = "&ViewLog"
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
        Me.cmdRedispGrid.Location = New System.Drawing.Point(120, 88)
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
        Me.cmdProcess.Location = New System.Drawing.Point(31, 12)
        Me.cmdProcess.Name = "cmdProcess"
        Me.cmdProcess.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdProcess.Size = New System.Drawing.Size(227, 25)
        Me.cmdProcess.TabIndex = 28
        Me.cmdProcess.Text = "E&xport Selected Items into QuickBooks"
        Me.ToolTip1.SetToolTip(Me.cmdProcess, "Export all records in the grid marked with a 'y'")
        Me.cmdProcess.UseVisualStyleBackColor = True
        '
        'cmdExit
        '
        Me.cmdExit.BackColor = System.Drawing.SystemColors.Control
        Me.cmdExit.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdExit.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdExit.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdExit.Location = New System.Drawing.Point(351, 12)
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
        Me.cmdHelp.Location = New System.Drawing.Point(272, 12)
        Me.cmdHelp.Name = "cmdHelp"
        Me.cmdHelp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdHelp.Size = New System.Drawing.Size(67, 25)
        Me.cmdHelp.TabIndex = 26
        Me.cmdHelp.Text = "&Help"
        Me.ToolTip1.SetToolTip(Me.cmdHelp, "Provide on-line Help")
        Me.cmdHelp.UseVisualStyleBackColor = True
        '
        'cmdOpen
        '
        Me.cmdOpen.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdOpen.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOpen.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOpen.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOpen.Location = New System.Drawing.Point(445, 12)
        Me.cmdOpen.Name = "cmdOpen"
        Me.cmdOpen.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOpen.Size = New System.Drawing.Size(163, 25)
        Me.cmdOpen.TabIndex = 31
        Me.cmdOpen.Text = "&Open Selected Contacts"
        Me.ToolTip1.SetToolTip(Me.cmdOpen, "Export all records in the grid marked with a 'y'")
        Me.cmdOpen.UseVisualStyleBackColor = True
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
        Me.cmdDebug.Location = New System.Drawing.Point(590, 11)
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
        Me.fraProcessing.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.fraProcessing.BackColor = System.Drawing.SystemColors.Control
        Me.fraProcessing.Controls.Add(Me.cmdCancel)
        Me.fraProcessing.Controls.Add(Me.cmdViewLogDet)
        Me.fraProcessing.Controls.Add(Me.cmdViewLog)
        Me.fraProcessing.Controls.Add(Me.cmdRedispGrid)
        Me.fraProcessing.Controls.Add(Me.txtProgGen)
        Me.fraProcessing.Controls.Add(Me.txtProgress)
        Me.fraProcessing.Controls.Add(Me.lblProgressLbl)
        Me.fraProcessing.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraProcessing.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraProcessing.Location = New System.Drawing.Point(43, 321)
        Me.fraProcessing.Name = "fraProcessing"
        Me.fraProcessing.Padding = New System.Windows.Forms.Padding(0)
        Me.fraProcessing.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraProcessing.Size = New System.Drawing.Size(522, 119)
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
        Me.txtProgGen.Location = New System.Drawing.Point(107, 36)
        Me.txtProgGen.MaxLength = 0
        Me.txtProgGen.Name = "txtProgGen"
        Me.txtProgGen.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtProgGen.Size = New System.Drawing.Size(308, 20)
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
        Me.txtProgress.Location = New System.Drawing.Point(108, 59)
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
        Me.lblProgressLbl.Location = New System.Drawing.Point(125, 18)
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
        Me.fraGUI.Controls.Add(Me.pnlTabControl)
        Me.fraGUI.Controls.Add(Me.fraButtons)
        Me.fraGUI.Controls.Add(Me.FraImportInfo)
        Me.fraGUI.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraGUI.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraGUI.Location = New System.Drawing.Point(6, 48)
        Me.fraGUI.Name = "fraGUI"
        Me.fraGUI.Padding = New System.Windows.Forms.Padding(0)
        Me.fraGUI.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraGUI.Size = New System.Drawing.Size(665, 434)
        Me.fraGUI.TabIndex = 8
        Me.fraGUI.TabStop = False
        '
        'pnlTabControl
        '
        Me.pnlTabControl.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlTabControl.Controls.Add(Me.tbcMain)
        Me.pnlTabControl.Location = New System.Drawing.Point(7, 113)
        Me.pnlTabControl.Name = "pnlTabControl"
        Me.pnlTabControl.Size = New System.Drawing.Size(653, 264)
        Me.pnlTabControl.TabIndex = 28
        '
        'tbcMain
        '
        Me.tbcMain.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbcMain.Controls.Add(Me.tbpContracts)
        Me.tbcMain.Controls.Add(Me.tbpProjects)
        Me.tbcMain.Location = New System.Drawing.Point(0, 0)
        Me.tbcMain.Name = "tbcMain"
        Me.tbcMain.SelectedIndex = 0
        Me.tbcMain.Size = New System.Drawing.Size(647, 258)
        Me.tbcMain.TabIndex = 28
        '
        'tbpContracts
        '
        Me.tbpContracts.BackColor = System.Drawing.Color.Transparent
        Me.tbpContracts.Controls.Add(Me.cmdAllUnselect)
        Me.tbpContracts.Controls.Add(Me.cmdAllSelect)
        Me.tbpContracts.Controls.Add(Me.lblLvwPick)
        Me.tbpContracts.Controls.Add(Me.lvwPick)
        Me.tbpContracts.Location = New System.Drawing.Point(4, 22)
        Me.tbpContracts.Margin = New System.Windows.Forms.Padding(0, 3, 3, 3)
        Me.tbpContracts.Name = "tbpContracts"
        Me.tbpContracts.Padding = New System.Windows.Forms.Padding(3)
        Me.tbpContracts.Size = New System.Drawing.Size(639, 232)
        Me.tbpContracts.TabIndex = 0
        Me.tbpContracts.Text = "Contacts and Associates"
        '
        'cmdAllUnselect
        '
        Me.cmdAllUnselect.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAllUnselect.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdAllUnselect.Enabled = False
        Me.cmdAllUnselect.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAllUnselect.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdAllUnselect.Location = New System.Drawing.Point(536, 7)
        Me.cmdAllUnselect.Name = "cmdAllUnselect"
        Me.cmdAllUnselect.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdAllUnselect.Size = New System.Drawing.Size(76, 20)
        Me.cmdAllUnselect.TabIndex = 30
        Me.cmdAllUnselect.Text = "&Unselect All"
        Me.cmdAllUnselect.UseVisualStyleBackColor = True
        '
        'cmdAllSelect
        '
        Me.cmdAllSelect.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAllSelect.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdAllSelect.Enabled = False
        Me.cmdAllSelect.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAllSelect.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdAllSelect.Location = New System.Drawing.Point(454, 7)
        Me.cmdAllSelect.Name = "cmdAllSelect"
        Me.cmdAllSelect.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdAllSelect.Size = New System.Drawing.Size(76, 20)
        Me.cmdAllSelect.TabIndex = 29
        Me.cmdAllSelect.Text = "&Select All"
        Me.cmdAllSelect.UseVisualStyleBackColor = True
        '
        'lblLvwPick
        '
        Me.lblLvwPick.BackColor = System.Drawing.SystemColors.Control
        Me.lblLvwPick.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblLvwPick.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLvwPick.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLvwPick.Location = New System.Drawing.Point(10, 9)
        Me.lblLvwPick.Name = "lblLvwPick"
        Me.lblLvwPick.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblLvwPick.Size = New System.Drawing.Size(410, 17)
        Me.lblLvwPick.TabIndex = 27
        Me.lblLvwPick.Text = "Check each Contact that you wish to export.  Click or press the space bar to chan" & _
            "ge."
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
        Me.lvwPick.Location = New System.Drawing.Point(13, 29)
        Me.lvwPick.MultiSelect = False
        Me.lvwPick.Name = "lvwPick"
        Me.lvwPick.Size = New System.Drawing.Size(610, 203)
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
        'tbpProjects
        '
        Me.tbpProjects.BackColor = System.Drawing.Color.Transparent
        Me.tbpProjects.Controls.Add(Me.cmdAllUnSelectProj)
        Me.tbpProjects.Controls.Add(Me.cmdAllSelectProj)
        Me.tbpProjects.Controls.Add(Me.Label2)
        Me.tbpProjects.Controls.Add(Me.lvwPickProj)
        Me.tbpProjects.Location = New System.Drawing.Point(4, 22)
        Me.tbpProjects.Margin = New System.Windows.Forms.Padding(0, 3, 3, 3)
        Me.tbpProjects.Name = "tbpProjects"
        Me.tbpProjects.Padding = New System.Windows.Forms.Padding(3)
        Me.tbpProjects.Size = New System.Drawing.Size(639, 232)
        Me.tbpProjects.TabIndex = 1
        Me.tbpProjects.Text = "Projects"
        '
        'cmdAllUnSelectProj
        '
        Me.cmdAllUnSelectProj.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAllUnSelectProj.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdAllUnSelectProj.Enabled = False
        Me.cmdAllUnSelectProj.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAllUnSelectProj.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdAllUnSelectProj.Location = New System.Drawing.Point(535, 8)
        Me.cmdAllUnSelectProj.Name = "cmdAllUnSelectProj"
        Me.cmdAllUnSelectProj.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdAllUnSelectProj.Size = New System.Drawing.Size(76, 20)
        Me.cmdAllUnSelectProj.TabIndex = 34
        Me.cmdAllUnSelectProj.Text = "&Unselect All"
        Me.cmdAllUnSelectProj.UseVisualStyleBackColor = True
        '
        'cmdAllSelectProj
        '
        Me.cmdAllSelectProj.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAllSelectProj.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdAllSelectProj.Enabled = False
        Me.cmdAllSelectProj.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAllSelectProj.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdAllSelectProj.Location = New System.Drawing.Point(453, 8)
        Me.cmdAllSelectProj.Name = "cmdAllSelectProj"
        Me.cmdAllSelectProj.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdAllSelectProj.Size = New System.Drawing.Size(76, 20)
        Me.cmdAllSelectProj.TabIndex = 33
        Me.cmdAllSelectProj.Text = "&Select All"
        Me.cmdAllSelectProj.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(9, 10)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(410, 17)
        Me.Label2.TabIndex = 31
        Me.Label2.Text = "Check each Project that you wish to export.  Click or press the space bar to chan" & _
            "ge."
        '
        'lvwPickProj
        '
        Me.lvwPickProj.AllowColumnReorder = True
        Me.lvwPickProj.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvwPickProj.CheckBoxes = True
        Me.lvwPickProj.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3, Me.ColumnHeader4, Me.ColumnHeader5, Me.ColumnHeader6})
        Me.lvwPickProj.FullRowSelect = True
        Me.lvwPickProj.GridLines = True
        ListViewItem2.StateImageIndex = 0
        Me.lvwPickProj.Items.AddRange(New System.Windows.Forms.ListViewItem() {ListViewItem2})
        Me.lvwPickProj.Location = New System.Drawing.Point(12, 30)
        Me.lvwPickProj.MultiSelect = False
        Me.lvwPickProj.Name = "lvwPickProj"
        Me.lvwPickProj.Size = New System.Drawing.Size(599, 178)
        Me.lvwPickProj.TabIndex = 32
        Me.lvwPickProj.UseCompatibleStateImageBehavior = False
        Me.lvwPickProj.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "ID"
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Display Name"
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Zip"
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "City"
        '
        'ColumnHeader5
        '
        Me.ColumnHeader5.Text = "Phone"
        '
        'ColumnHeader6
        '
        Me.ColumnHeader6.Text = "Company Name"
        '
        'fraButtons
        '
        Me.fraButtons.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.fraButtons.BackColor = System.Drawing.SystemColors.Control
        Me.fraButtons.Controls.Add(Me.cmdOpen)
        Me.fraButtons.Controls.Add(Me.cmdProcess)
        Me.fraButtons.Controls.Add(Me.cmdExit)
        Me.fraButtons.Controls.Add(Me.cmdHelp)
        Me.fraButtons.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraButtons.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraButtons.Location = New System.Drawing.Point(20, 386)
        Me.fraButtons.Name = "fraButtons"
        Me.fraButtons.Padding = New System.Windows.Forms.Padding(0)
        Me.fraButtons.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraButtons.Size = New System.Drawing.Size(626, 41)
        Me.fraButtons.TabIndex = 25
        Me.fraButtons.TabStop = False
        '
        'FraImportInfo
        '
        Me.FraImportInfo.BackColor = System.Drawing.SystemColors.Control
        Me.FraImportInfo.Controls.Add(Me.Label3)
        Me.FraImportInfo.Controls.Add(Me.CheckBox1)
        Me.FraImportInfo.Controls.Add(Me.cboSort)
        Me.FraImportInfo.Controls.Add(Me.cmdLoadContacts_1)
        Me.FraImportInfo.Controls.Add(Me.chkExclude)
        Me.FraImportInfo.Controls.Add(Me.cmdLoadContacts_0)
        Me.FraImportInfo.Controls.Add(Me.chkExcludeN)
        Me.FraImportInfo.Controls.Add(Me.dtmCVModDate)
        Me.FraImportInfo.Controls.Add(Me.Label1)
        Me.FraImportInfo.Controls.Add(Me.lblLoaded)
        Me.FraImportInfo.Controls.Add(Me.lblStarting)
        Me.FraImportInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FraImportInfo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FraImportInfo.Location = New System.Drawing.Point(24, 9)
        Me.FraImportInfo.Name = "FraImportInfo"
        Me.FraImportInfo.Padding = New System.Windows.Forms.Padding(0)
        Me.FraImportInfo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FraImportInfo.Size = New System.Drawing.Size(620, 98)
        Me.FraImportInfo.TabIndex = 9
        Me.FraImportInfo.TabStop = False
        Me.FraImportInfo.Text = "Record selection"
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(34, 39)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(220, 18)
        Me.Label3.TabIndex = 25
        Me.Label3.Text = "and also modified since last synched"
        '
        'CheckBox1
        '
        Me.CheckBox1.BackColor = System.Drawing.SystemColors.Control
        Me.CheckBox1.Checked = True
        Me.CheckBox1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox1.Cursor = System.Windows.Forms.Cursors.Default
        Me.CheckBox1.Enabled = False
        Me.CheckBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckBox1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckBox1.Location = New System.Drawing.Point(17, 37)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CheckBox1.Size = New System.Drawing.Size(22, 20)
        Me.CheckBox1.TabIndex = 24
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'cboSort
        '
        Me.cboSort.BackColor = System.Drawing.SystemColors.Window
        Me.cboSort.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboSort.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSort.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboSort.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboSort.Items.AddRange(New Object() {"Display Name          DisplayName            ", "Results ID               ContactID", "Date Updated         UpdatedOn"})
        Me.cboSort.Location = New System.Drawing.Point(361, 10)
        Me.cboSort.Name = "cboSort"
        Me.cboSort.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboSort.Size = New System.Drawing.Size(113, 21)
        Me.cboSort.TabIndex = 22
        '
        'cmdLoadContacts_1
        '
        Me.cmdLoadContacts_1.BackColor = System.Drawing.SystemColors.Control
        Me.cmdLoadContacts_1.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdLoadContacts_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdLoadContacts_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdLoadContacts_1.Location = New System.Drawing.Point(309, 68)
        Me.cmdLoadContacts_1.Name = "cmdLoadContacts_1"
        Me.cmdLoadContacts_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdLoadContacts_1.Size = New System.Drawing.Size(188, 24)
        Me.cmdLoadContacts_1.TabIndex = 21
        Me.cmdLoadContacts_1.Text = "Load Next Set of Data"
        Me.cmdLoadContacts_1.UseVisualStyleBackColor = True
        Me.cmdLoadContacts_1.Visible = False
        '
        'chkExclude
        '
        Me.chkExclude.BackColor = System.Drawing.SystemColors.Control
        Me.chkExclude.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkExclude.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkExclude.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkExclude.Location = New System.Drawing.Point(492, 10)
        Me.chkExclude.Name = "chkExclude"
        Me.chkExclude.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkExclude.Size = New System.Drawing.Size(128, 31)
        Me.chkExclude.TabIndex = 14
        Me.chkExclude.Text = "Exclude records already exported"
        Me.chkExclude.UseVisualStyleBackColor = True
        Me.chkExclude.Visible = False
        '
        'cmdLoadContacts_0
        '
        Me.cmdLoadContacts_0.BackColor = System.Drawing.SystemColors.Control
        Me.cmdLoadContacts_0.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdLoadContacts_0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdLoadContacts_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdLoadContacts_0.Location = New System.Drawing.Point(309, 42)
        Me.cmdLoadContacts_0.Name = "cmdLoadContacts_0"
        Me.cmdLoadContacts_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdLoadContacts_0.Size = New System.Drawing.Size(188, 24)
        Me.cmdLoadContacts_0.TabIndex = 13
        Me.cmdLoadContacts_0.Text = "&Load Data into the Grids Below"
        Me.cmdLoadContacts_0.UseVisualStyleBackColor = True
        '
        'chkExcludeN
        '
        Me.chkExcludeN.BackColor = System.Drawing.SystemColors.Control
        Me.chkExcludeN.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkExcludeN.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkExcludeN.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkExcludeN.Location = New System.Drawing.Point(7, 63)
        Me.chkExcludeN.Name = "chkExcludeN"
        Me.chkExcludeN.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkExcludeN.Size = New System.Drawing.Size(263, 20)
        Me.chkExcludeN.TabIndex = 12
        Me.chkExcludeN.Text = "Only show records with Type marked as Exporting"
        Me.chkExcludeN.UseVisualStyleBackColor = True
        '
        'dtmCVModDate
        '
        Me.dtmCVModDate.HourFormat = CType(0, VBP_Controls.ctlDateBox.HourFormatType)
        Me.dtmCVModDate.Location = New System.Drawing.Point(157, 18)
        Me.dtmCVModDate.MinuteChange = CType(0, Short)
        Me.dtmCVModDate.MouseIcon = System.Windows.Forms.Cursors.IBeam
        Me.dtmCVModDate.Name = "dtmCVModDate"
        Me.dtmCVModDate.SelLength = 0
        Me.dtmCVModDate.SelStart = 0
        Me.dtmCVModDate.SelText = ""
        Me.dtmCVModDate.ShowCentury = True
        Me.dtmCVModDate.ShowDateDrop = True
        Me.dtmCVModDate.ShowSpinner = True
        Me.dtmCVModDate.ShowTime = False
        Me.dtmCVModDate.Size = New System.Drawing.Size(97, 20)
        Me.dtmCVModDate.TabIndex = 15
        Me.dtmCVModDate.ToolTip = ""
        Me.dtmCVModDate.UseAMPM = False
        Me.dtmCVModDate.Value = New Date(0)
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(309, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(46, 17)
        Me.Label1.TabIndex = 23
        Me.Label1.Text = "Sort By"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblLoaded
        '
        Me.lblLoaded.BackColor = System.Drawing.SystemColors.Control
        Me.lblLoaded.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblLoaded.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLoaded.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLoaded.Location = New System.Drawing.Point(81, 81)
        Me.lblLoaded.Name = "lblLoaded"
        Me.lblLoaded.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblLoaded.Size = New System.Drawing.Size(199, 17)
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
        Me.lblStarting.Location = New System.Drawing.Point(12, 21)
        Me.lblStarting.Name = "lblStarting"
        Me.lblStarting.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblStarting.Size = New System.Drawing.Size(145, 18)
        Me.lblStarting.TabIndex = 16
        Me.lblStarting.Text = "Contacts modified on or after"
        Me.lblStarting.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblTitle
        '
        Me.lblTitle.BackColor = System.Drawing.SystemColors.Control
        Me.lblTitle.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTitle.Location = New System.Drawing.Point(43, 10)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTitle.Size = New System.Drawing.Size(624, 24)
        Me.lblTitle.TabIndex = 0
        Me.lblTitle.Text = "QBI Export: Customers, Vendors and Employees"
        Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblNoModification
        '
        Me.lblNoModification.BackColor = System.Drawing.SystemColors.Control
        Me.lblNoModification.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblNoModification.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNoModification.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblNoModification.Location = New System.Drawing.Point(39, 32)
        Me.lblNoModification.Name = "lblNoModification"
        Me.lblNoModification.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblNoModification.Size = New System.Drawing.Size(624, 17)
        Me.lblNoModification.TabIndex = 24
        Me.lblNoModification.Text = "(Only adding new records -- No modification of existing records in QB)"
        Me.lblNoModification.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(402, 88)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(102, 25)
        Me.cmdCancel.TabIndex = 26
        Me.cmdCancel.Text = "Cancel"
        Me.ToolTip1.SetToolTip(Me.cmdCancel, "Cancel the operation")
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'QBIExportCustomersVendorsForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(684, 489)
        Me.Controls.Add(Me.lblNoModification)
        Me.Controls.Add(Me.cmdDebug)
        Me.Controls.Add(Me.fraProcessing)
        Me.Controls.Add(Me.fraGUI)
        Me.Controls.Add(Me.lblTitle)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Location = New System.Drawing.Point(4, 23)
        Me.Name = "QBIExportCustomersVendorsForm"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Contact Export"
        Me.fraProcessing.ResumeLayout(False)
        Me.fraProcessing.PerformLayout()
        Me.fraGUI.ResumeLayout(False)
        Me.pnlTabControl.ResumeLayout(False)
        Me.tbcMain.ResumeLayout(False)
        Me.tbpContracts.ResumeLayout(False)
        Me.tbpProjects.ResumeLayout(False)
        Me.fraButtons.ResumeLayout(False)
        Me.FraImportInfo.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
