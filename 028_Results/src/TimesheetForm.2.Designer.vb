Partial Class TimesheetForm
	Inherits System.Windows.Forms.Form
	
	'NOTE: The following procedure is required by Windows Form Designer
	'It can be modified using Windows Form Designer.  
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()>
	Private Sub InitializeComponent()
    Me.components = New System.ComponentModel.Container()
    Dim Appearance10 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim ColScrollRegion1 As Infragistics.Win.UltraWinGrid.ColScrollRegion = New Infragistics.Win.UltraWinGrid.ColScrollRegion(726)
    Dim ColScrollRegion2 As Infragistics.Win.UltraWinGrid.ColScrollRegion = New Infragistics.Win.UltraWinGrid.ColScrollRegion(8)
    Dim Appearance25 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance26 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance27 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance29 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance21 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance22 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance15 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance16 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance18 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance11 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance19 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance14 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance12 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance17 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TimesheetForm))
    Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
    Me.picView = New System.Windows.Forms.PictureBox()
    Me.cmdDebug = New System.Windows.Forms.Button()
    Me.fraGUI = New System.Windows.Forms.GroupBox()
    Me.ug2 = New Infragistics.Win.UltraWinGrid.UltraGrid()
    Me.frmBottom = New System.Windows.Forms.GroupBox()
    Me.txtGridRowH = New System.Windows.Forms.TextBox()
    Me.txtCtrlHght = New System.Windows.Forms.TextBox()
    Me.txtCtrlUp = New System.Windows.Forms.TextBox()
    Me.cmdExit = New System.Windows.Forms.Button()
    Me.cmdExport = New System.Windows.Forms.Button()
    Me.cmdCancel = New System.Windows.Forms.Button()
    Me.cmdSave = New System.Windows.Forms.Button()
    Me.cmdResetGrid = New System.Windows.Forms.Button()
    Me.cmdAddLine = New System.Windows.Forms.Button()
    Me.cmdEditLine = New System.Windows.Forms.Button()
    Me.cmdApprove = New System.Windows.Forms.Button()
    Me.cmdEditOne = New System.Windows.Forms.Button()
    Me.cmdEditAll = New System.Windows.Forms.Button()
    Me.cmdNotes = New System.Windows.Forms.Button()
    Me.cmdUnExported = New System.Windows.Forms.Button()
    Me.lblKeyLocked = New System.Windows.Forms.Label()
    Me.lblKeyReadOnly = New System.Windows.Forms.Label()
    Me.lblKeyModifiedData = New System.Windows.Forms.Label()
    Me.lblKeySavedData = New System.Windows.Forms.Label()
    Me.lblKeyNewEntries = New System.Windows.Forms.Label()
    Me.Label7 = New System.Windows.Forms.Label()
    Me.txtUnused = New System.Windows.Forms.TextBox()
    Me.txtHours = New System.Windows.Forms.TextBox()
    Me.txtAllDayHours = New System.Windows.Forms.TextBox()
    Me.frmInfo = New System.Windows.Forms.GroupBox()
    Me.cboEmployeeName = New Infragistics.Win.UltraWinGrid.UltraCombo()
    Me.cboDuration = New System.Windows.Forms.ComboBox()
    Me.chkOnlyNon0 = New System.Windows.Forms.CheckBox()
    Me.txtOnlyProject = New System.Windows.Forms.TextBox()
    Me.txtOnlyContact = New System.Windows.Forms.TextBox()
    Me.chkOnlyPublic = New System.Windows.Forms.CheckBox()
    Me.chkOnlyCompleted = New System.Windows.Forms.CheckBox()
    Me.cmdInitialize = New System.Windows.Forms.Button()
    Me.cboSort = New System.Windows.Forms.ComboBox()
    Me.cmdViewIncomplete = New System.Windows.Forms.Button()
    Me.cmdViewPrivate = New System.Windows.Forms.Button()
    Me.cmdDefaults = New System.Windows.Forms.Button()
    Me.cmdOnlyContactFind = New System.Windows.Forms.Button()
    Me.cmdOnlyProjectFind = New System.Windows.Forms.Button()
    Me.cmdView0Hours = New System.Windows.Forms.Button()
    Me.dtmStartDate = New VBP_Controls.ctlDateBox()
    Me.dtmEndDate = New VBP_Controls.ctlDateBox()
    Me.CmdAdvanced = New System.Windows.Forms.Button()
    Me.lblOnlyProject = New System.Windows.Forms.Label()
    Me.lblOnlyContact = New System.Windows.Forms.Label()
    Me.lblStartDay = New System.Windows.Forms.Label()
    Me.Label2 = New System.Windows.Forms.Label()
    Me.lblSort = New System.Windows.Forms.Label()
    Me.lblStarting = New System.Windows.Forms.Label()
    Me.cboActivity = New VBP_Controls.ctlComboBox()
    Me.lblTitle = New System.Windows.Forms.Label()
    Me.lblAllDayLeft = New System.Windows.Forms.Label()
    Me.lblAllDayRight = New System.Windows.Forms.Label()
    Me.Label4 = New System.Windows.Forms.Label()
    Me.lblInstructions1 = New System.Windows.Forms.Label()
    Me.cmdQuickEdit = New System.Windows.Forms.Button()
    Me.Images = New System.Windows.Forms.ImageList(Me.components)
    Me.TextBox2 = New System.Windows.Forms.TextBox()
    Me.tmrLVEvent = New System.Windows.Forms.Timer(Me.components)
    Me.cmdClearTB1 = New System.Windows.Forms.Button()
    Me.TextBox1 = New System.Windows.Forms.TextBox()
    Me.cmdHide = New System.Windows.Forms.Button()
    CType(Me.picView, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.fraGUI.SuspendLayout()
    CType(Me.ug2, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.frmBottom.SuspendLayout()
    Me.frmInfo.SuspendLayout()
    CType(Me.cboEmployeeName, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'picView
    '
    Me.picView.BackColor = System.Drawing.SystemColors.Control
    Me.picView.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
    Me.picView.Cursor = System.Windows.Forms.Cursors.Default
    Me.picView.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.picView.ForeColor = System.Drawing.SystemColors.ControlText
    Me.picView.Location = New System.Drawing.Point(72, -4)
    Me.picView.Name = "picView"
    Me.picView.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.picView.Size = New System.Drawing.Size(61, 21)
    Me.picView.TabIndex = 10
    Me.picView.TabStop = False
    Me.picView.Visible = False
    '
    'cmdDebug
    '
    Me.cmdDebug.BackColor = System.Drawing.SystemColors.Control
    Me.cmdDebug.Cursor = System.Windows.Forms.Cursors.Default
    Me.cmdDebug.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.cmdDebug.ForeColor = System.Drawing.SystemColors.ControlText
    Me.cmdDebug.Location = New System.Drawing.Point(676, -3)
    Me.cmdDebug.Name = "cmdDebug"
    Me.cmdDebug.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.cmdDebug.Size = New System.Drawing.Size(56, 21)
    Me.cmdDebug.TabIndex = 7
    Me.cmdDebug.TabStop = False
    Me.cmdDebug.Text = "debug"
    Me.cmdDebug.UseVisualStyleBackColor = False
    '
    'fraGUI
    '
    Me.fraGUI.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or (System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right)), System.Windows.Forms.AnchorStyles)
    Me.fraGUI.BackColor = System.Drawing.SystemColors.Control
    Me.fraGUI.Controls.Add(Me.ug2)
    Me.fraGUI.Controls.Add(Me.frmBottom)
    Me.fraGUI.Controls.Add(Me.txtUnused)
    Me.fraGUI.Controls.Add(Me.txtHours)
    Me.fraGUI.Controls.Add(Me.txtAllDayHours)
    Me.fraGUI.Controls.Add(Me.frmInfo)
    Me.fraGUI.Controls.Add(Me.cboActivity)
    Me.fraGUI.Controls.Add(Me.lblTitle)
    Me.fraGUI.Controls.Add(Me.lblAllDayLeft)
    Me.fraGUI.Controls.Add(Me.lblAllDayRight)
    Me.fraGUI.Controls.Add(Me.Label4)
    Me.fraGUI.Controls.Add(Me.lblInstructions1)
    Me.fraGUI.Controls.Add(Me.cmdQuickEdit)
    Me.fraGUI.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.fraGUI.ForeColor = System.Drawing.SystemColors.ControlText
    Me.fraGUI.Location = New System.Drawing.Point(8, 12)
    Me.fraGUI.Name = "fraGUI"
    Me.fraGUI.Padding = New System.Windows.Forms.Padding(0)
    Me.fraGUI.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.fraGUI.Size = New System.Drawing.Size(765, 536)
    Me.fraGUI.TabIndex = 3
    Me.fraGUI.TabStop = False
    '
    'ug2
    '
    Me.ug2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or (System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right)), System.Windows.Forms.AnchorStyles)
    Appearance10.BackColor = System.Drawing.SystemColors.Window
    Appearance10.BorderColor = System.Drawing.SystemColors.InactiveCaption
    Me.ug2.DisplayLayout.Appearance = Appearance10
    Me.ug2.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
    Me.ug2.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
    Me.ug2.DisplayLayout.ColScrollRegions.Add(ColScrollRegion1)
    Me.ug2.DisplayLayout.ColScrollRegions.Add(ColScrollRegion2)
    Appearance25.BackColor = System.Drawing.SystemColors.ActiveBorder
    Appearance25.BackColor2 = System.Drawing.SystemColors.ControlDark
    Appearance25.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
    Appearance25.BorderColor = System.Drawing.SystemColors.Window
    Me.ug2.DisplayLayout.GroupByBox.Appearance = Appearance25
    Appearance26.ForeColor = System.Drawing.SystemColors.GrayText
    Me.ug2.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance26
    Me.ug2.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
    Appearance27.BackColor = System.Drawing.SystemColors.ControlLightLight
    Appearance27.BackColor2 = System.Drawing.SystemColors.Control
    Appearance27.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
    Appearance27.ForeColor = System.Drawing.SystemColors.GrayText
    Me.ug2.DisplayLayout.GroupByBox.PromptAppearance = Appearance27
    Me.ug2.DisplayLayout.MaxColScrollRegions = 1
    Me.ug2.DisplayLayout.MaxRowScrollRegions = 1
    Appearance29.BackColor = System.Drawing.SystemColors.Window
    Appearance29.ForeColor = System.Drawing.SystemColors.ControlText
    Me.ug2.DisplayLayout.Override.ActiveCellAppearance = Appearance29
    Me.ug2.DisplayLayout.Override.AllowColMoving = Infragistics.Win.UltraWinGrid.AllowColMoving.NotAllowed
    Me.ug2.DisplayLayout.Override.AllowColSwapping = Infragistics.Win.UltraWinGrid.AllowColSwapping.NotAllowed
    Me.ug2.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
    Me.ug2.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
    Appearance1.BackColor = System.Drawing.SystemColors.Window
    Me.ug2.DisplayLayout.Override.CardAreaAppearance = Appearance1
    Appearance4.BorderColor = System.Drawing.Color.Silver
    Appearance4.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
    Me.ug2.DisplayLayout.Override.CellAppearance = Appearance4
    Me.ug2.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect
    Me.ug2.DisplayLayout.Override.CellPadding = 0
    Appearance9.BackColor = System.Drawing.SystemColors.Control
    Appearance9.BackColor2 = System.Drawing.SystemColors.ControlDark
    Appearance9.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
    Appearance9.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
    Appearance9.BorderColor = System.Drawing.SystemColors.Window
    Me.ug2.DisplayLayout.Override.GroupByRowAppearance = Appearance9
    Appearance2.TextHAlignAsString = "Left"
    Me.ug2.DisplayLayout.Override.HeaderAppearance = Appearance2
    Me.ug2.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
    Appearance5.BackColor = System.Drawing.SystemColors.Window
    Appearance5.BorderColor = System.Drawing.Color.Silver
    Me.ug2.DisplayLayout.Override.RowAppearance = Appearance5
    Me.ug2.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
    Me.ug2.DisplayLayout.Override.SelectTypeCell = Infragistics.Win.UltraWinGrid.SelectType.[Single]
    Me.ug2.DisplayLayout.Override.SelectTypeCol = Infragistics.Win.UltraWinGrid.SelectType.None
    Me.ug2.DisplayLayout.Override.SelectTypeRow = Infragistics.Win.UltraWinGrid.SelectType.None
    Me.ug2.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
    Me.ug2.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
    Me.ug2.DisplayLayout.UseFixedHeaders = True
    Me.ug2.Location = New System.Drawing.Point(7, 165)
    Me.ug2.Name = "ug2"
    Me.ug2.Size = New System.Drawing.Size(743, 304)
    Me.ug2.TabIndex = 86
    '
    'frmBottom
    '
    Me.frmBottom.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
    Me.frmBottom.BackColor = System.Drawing.SystemColors.Control
    Me.frmBottom.Controls.Add(Me.txtGridRowH)
    Me.frmBottom.Controls.Add(Me.txtCtrlHght)
    Me.frmBottom.Controls.Add(Me.txtCtrlUp)
    Me.frmBottom.Controls.Add(Me.cmdExit)
    Me.frmBottom.Controls.Add(Me.cmdExport)
    Me.frmBottom.Controls.Add(Me.cmdCancel)
    Me.frmBottom.Controls.Add(Me.cmdSave)
    Me.frmBottom.Controls.Add(Me.cmdResetGrid)
    Me.frmBottom.Controls.Add(Me.cmdAddLine)
    Me.frmBottom.Controls.Add(Me.cmdEditLine)
    Me.frmBottom.Controls.Add(Me.cmdApprove)
    Me.frmBottom.Controls.Add(Me.cmdEditOne)
    Me.frmBottom.Controls.Add(Me.cmdEditAll)
    Me.frmBottom.Controls.Add(Me.cmdNotes)
    Me.frmBottom.Controls.Add(Me.cmdUnExported)
    Me.frmBottom.Controls.Add(Me.lblKeyLocked)
    Me.frmBottom.Controls.Add(Me.lblKeyReadOnly)
    Me.frmBottom.Controls.Add(Me.lblKeyModifiedData)
    Me.frmBottom.Controls.Add(Me.lblKeySavedData)
    Me.frmBottom.Controls.Add(Me.lblKeyNewEntries)
    Me.frmBottom.Controls.Add(Me.Label7)
    Me.frmBottom.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.frmBottom.ForeColor = System.Drawing.SystemColors.ControlText
    Me.frmBottom.Location = New System.Drawing.Point(8, 462)
    Me.frmBottom.Name = "frmBottom"
    Me.frmBottom.Padding = New System.Windows.Forms.Padding(0)
    Me.frmBottom.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.frmBottom.Size = New System.Drawing.Size(728, 65)
    Me.frmBottom.TabIndex = 15
    Me.frmBottom.TabStop = False
    '
    'txtGridRowH
    '
    Me.txtGridRowH.AcceptsReturn = True
    Me.txtGridRowH.BackColor = System.Drawing.SystemColors.Window
    Me.txtGridRowH.Cursor = System.Windows.Forms.Cursors.IBeam
    Me.txtGridRowH.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.txtGridRowH.ForeColor = System.Drawing.SystemColors.WindowText
    Me.txtGridRowH.Location = New System.Drawing.Point(604, 20)
    Me.txtGridRowH.MaxLength = 0
    Me.txtGridRowH.Name = "txtGridRowH"
    Me.txtGridRowH.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.txtGridRowH.Size = New System.Drawing.Size(25, 20)
    Me.txtGridRowH.TabIndex = 44
    Me.txtGridRowH.Text = "53"
    Me.txtGridRowH.Visible = False
    '
    'txtCtrlHght
    '
    Me.txtCtrlHght.AcceptsReturn = True
    Me.txtCtrlHght.BackColor = System.Drawing.SystemColors.Window
    Me.txtCtrlHght.Cursor = System.Windows.Forms.Cursors.IBeam
    Me.txtCtrlHght.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.txtCtrlHght.ForeColor = System.Drawing.SystemColors.WindowText
    Me.txtCtrlHght.Location = New System.Drawing.Point(548, 20)
    Me.txtCtrlHght.MaxLength = 0
    Me.txtCtrlHght.Name = "txtCtrlHght"
    Me.txtCtrlHght.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.txtCtrlHght.Size = New System.Drawing.Size(25, 20)
    Me.txtCtrlHght.TabIndex = 43
    Me.txtCtrlHght.Text = "40"
    Me.txtCtrlHght.Visible = False
    '
    'txtCtrlUp
    '
    Me.txtCtrlUp.AcceptsReturn = True
    Me.txtCtrlUp.BackColor = System.Drawing.SystemColors.Window
    Me.txtCtrlUp.Cursor = System.Windows.Forms.Cursors.IBeam
    Me.txtCtrlUp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.txtCtrlUp.ForeColor = System.Drawing.SystemColors.WindowText
    Me.txtCtrlUp.Location = New System.Drawing.Point(576, 20)
    Me.txtCtrlUp.MaxLength = 0
    Me.txtCtrlUp.Name = "txtCtrlUp"
    Me.txtCtrlUp.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.txtCtrlUp.Size = New System.Drawing.Size(25, 20)
    Me.txtCtrlUp.TabIndex = 42
    Me.txtCtrlUp.Text = "30"
    Me.txtCtrlUp.Visible = False
    '
    'cmdExit
    '
    Me.cmdExit.Location = New System.Drawing.Point(662, 8)
    Me.cmdExit.Name = "cmdExit"
    Me.cmdExit.Size = New System.Drawing.Size(44, 25)
    Me.cmdExit.TabIndex = 18
    Me.cmdExit.Text = "Exit"
    '
    'cmdExport
    '
    Me.cmdExport.Location = New System.Drawing.Point(164, 8)
    Me.cmdExport.Name = "cmdExport"
    Me.cmdExport.Size = New System.Drawing.Size(95, 25)
    Me.cmdExport.TabIndex = 19
    Me.cmdExport.Text = "Export to Excel"
    '
    'cmdCancel
    '
    Me.cmdCancel.Location = New System.Drawing.Point(487, 8)
    Me.cmdCancel.Name = "cmdCancel"
    Me.cmdCancel.Size = New System.Drawing.Size(55, 25)
    Me.cmdCancel.TabIndex = 31
    Me.cmdCancel.Text = "Cancel"
    Me.cmdCancel.Visible = False
    '
    'cmdSave
    '
    Me.cmdSave.Enabled = False
    Me.cmdSave.Location = New System.Drawing.Point(547, 8)
    Me.cmdSave.Name = "cmdSave"
    Me.cmdSave.Size = New System.Drawing.Size(55, 25)
    Me.cmdSave.TabIndex = 32
    Me.cmdSave.Text = "Save"
    '
    'cmdResetGrid
    '
    Me.cmdResetGrid.Location = New System.Drawing.Point(92, 8)
    Me.cmdResetGrid.Name = "cmdResetGrid"
    Me.cmdResetGrid.Size = New System.Drawing.Size(67, 25)
    Me.cmdResetGrid.TabIndex = 69
    Me.cmdResetGrid.Text = "Reset Grid"
    '
    'cmdAddLine
    '
    Me.cmdAddLine.Location = New System.Drawing.Point(0, 8)
    Me.cmdAddLine.Name = "cmdAddLine"
    Me.cmdAddLine.Size = New System.Drawing.Size(87, 25)
    Me.cmdAddLine.TabIndex = 70
    Me.cmdAddLine.Text = "Add Entry Line"
    '
    'cmdEditLine
    '
    Me.cmdEditLine.Location = New System.Drawing.Point(0, 36)
    Me.cmdEditLine.Name = "cmdEditLine"
    Me.cmdEditLine.Size = New System.Drawing.Size(87, 25)
    Me.cmdEditLine.TabIndex = 71
    Me.cmdEditLine.Text = "Edit Entry Line"
    '
    'cmdApprove
    '
    Me.cmdApprove.Location = New System.Drawing.Point(263, 8)
    Me.cmdApprove.Name = "cmdApprove"
    Me.cmdApprove.Size = New System.Drawing.Size(108, 25)
    Me.cmdApprove.TabIndex = 72
    Me.cmdApprove.Text = "Approve Timesheet"
    '
    'cmdEditOne
    '
    Me.cmdEditOne.Location = New System.Drawing.Point(165, 36)
    Me.cmdEditOne.Name = "cmdEditOne"
    Me.cmdEditOne.Size = New System.Drawing.Size(67, 25)
    Me.cmdEditOne.TabIndex = 76
    Me.cmdEditOne.Text = "Edit/View"
    '
    'cmdEditAll
    '
    Me.cmdEditAll.Location = New System.Drawing.Point(237, 36)
    Me.cmdEditAll.Name = "cmdEditAll"
    Me.cmdEditAll.Size = New System.Drawing.Size(75, 25)
    Me.cmdEditAll.TabIndex = 77
    Me.cmdEditAll.Text = "Edit/View All"
    '
    'cmdNotes
    '
    Me.cmdNotes.Location = New System.Drawing.Point(91, 36)
    Me.cmdNotes.Name = "cmdNotes"
    Me.cmdNotes.Size = New System.Drawing.Size(68, 25)
    Me.cmdNotes.TabIndex = 85
    Me.cmdNotes.Text = "Notes"
    '
    'cmdUnExported
    '
    Me.cmdUnExported.Location = New System.Drawing.Point(375, 8)
    Me.cmdUnExported.Name = "cmdUnExported"
    Me.cmdUnExported.Size = New System.Drawing.Size(107, 25)
    Me.cmdUnExported.TabIndex = 86
    Me.cmdUnExported.Text = "Mark Not Exported"
    Me.cmdUnExported.Visible = False
    '
    'lblKeyLocked
    '
    Me.lblKeyLocked.BackColor = System.Drawing.SystemColors.Control
    Me.lblKeyLocked.Cursor = System.Windows.Forms.Cursors.Default
    Me.lblKeyLocked.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblKeyLocked.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
    Me.lblKeyLocked.Location = New System.Drawing.Point(548, 40)
    Me.lblKeyLocked.Name = "lblKeyLocked"
    Me.lblKeyLocked.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.lblKeyLocked.Size = New System.Drawing.Size(49, 17)
    Me.lblKeyLocked.TabIndex = 84
    Me.lblKeyLocked.Text = "Locked"
    Me.lblKeyLocked.TextAlign = System.Drawing.ContentAlignment.TopCenter
    '
    'lblKeyReadOnly
    '
    Me.lblKeyReadOnly.BackColor = System.Drawing.SystemColors.Control
    Me.lblKeyReadOnly.Cursor = System.Windows.Forms.Cursors.Default
    Me.lblKeyReadOnly.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblKeyReadOnly.ForeColor = System.Drawing.SystemColors.ControlText
    Me.lblKeyReadOnly.Location = New System.Drawing.Point(600, 40)
    Me.lblKeyReadOnly.Name = "lblKeyReadOnly"
    Me.lblKeyReadOnly.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.lblKeyReadOnly.Size = New System.Drawing.Size(65, 17)
    Me.lblKeyReadOnly.TabIndex = 41
    Me.lblKeyReadOnly.Text = "Read Only"
    Me.lblKeyReadOnly.TextAlign = System.Drawing.ContentAlignment.TopCenter
    '
    'lblKeyModifiedData
    '
    Me.lblKeyModifiedData.BackColor = System.Drawing.SystemColors.Control
    Me.lblKeyModifiedData.Cursor = System.Windows.Forms.Cursors.Default
    Me.lblKeyModifiedData.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblKeyModifiedData.ForeColor = System.Drawing.SystemColors.ControlText
    Me.lblKeyModifiedData.Location = New System.Drawing.Point(496, 40)
    Me.lblKeyModifiedData.Name = "lblKeyModifiedData"
    Me.lblKeyModifiedData.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.lblKeyModifiedData.Size = New System.Drawing.Size(49, 17)
    Me.lblKeyModifiedData.TabIndex = 40
    Me.lblKeyModifiedData.Text = "Modified"
    Me.lblKeyModifiedData.TextAlign = System.Drawing.ContentAlignment.TopCenter
    '
    'lblKeySavedData
    '
    Me.lblKeySavedData.BackColor = System.Drawing.SystemColors.Control
    Me.lblKeySavedData.Cursor = System.Windows.Forms.Cursors.Default
    Me.lblKeySavedData.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblKeySavedData.ForeColor = System.Drawing.SystemColors.ControlText
    Me.lblKeySavedData.Location = New System.Drawing.Point(659, 40)
    Me.lblKeySavedData.Name = "lblKeySavedData"
    Me.lblKeySavedData.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.lblKeySavedData.Size = New System.Drawing.Size(53, 17)
    Me.lblKeySavedData.TabIndex = 39
    Me.lblKeySavedData.Text = "Saved)"
    Me.lblKeySavedData.TextAlign = System.Drawing.ContentAlignment.TopCenter
    '
    'lblKeyNewEntries
    '
    Me.lblKeyNewEntries.BackColor = System.Drawing.SystemColors.Control
    Me.lblKeyNewEntries.Cursor = System.Windows.Forms.Cursors.Default
    Me.lblKeyNewEntries.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblKeyNewEntries.ForeColor = System.Drawing.SystemColors.ControlText
    Me.lblKeyNewEntries.Location = New System.Drawing.Point(456, 40)
    Me.lblKeyNewEntries.Name = "lblKeyNewEntries"
    Me.lblKeyNewEntries.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.lblKeyNewEntries.Size = New System.Drawing.Size(33, 17)
    Me.lblKeyNewEntries.TabIndex = 38
    Me.lblKeyNewEntries.Text = "New"
    Me.lblKeyNewEntries.TextAlign = System.Drawing.ContentAlignment.TopCenter
    '
    'Label7
    '
    Me.Label7.BackColor = System.Drawing.SystemColors.Control
    Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
    Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
    Me.Label7.Location = New System.Drawing.Point(369, 40)
    Me.Label7.Name = "Label7"
    Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.Label7.Size = New System.Drawing.Size(84, 17)
    Me.Label7.TabIndex = 37
    Me.Label7.Text = "(Font Color Key:"
    Me.Label7.TextAlign = System.Drawing.ContentAlignment.TopRight
    '
    'txtUnused
    '
    Me.txtUnused.AcceptsReturn = True
    Me.txtUnused.BackColor = System.Drawing.SystemColors.Window
    Me.txtUnused.Cursor = System.Windows.Forms.Cursors.IBeam
    Me.txtUnused.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.txtUnused.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
    Me.txtUnused.Location = New System.Drawing.Point(96, 324)
    Me.txtUnused.MaxLength = 0
    Me.txtUnused.Name = "txtUnused"
    Me.txtUnused.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.txtUnused.Size = New System.Drawing.Size(49, 20)
    Me.txtUnused.TabIndex = 36
    Me.txtUnused.TabStop = False
    Me.txtUnused.Text = "unused"
    Me.txtUnused.Visible = False
    '
    'txtHours
    '
    Me.txtHours.AcceptsReturn = True
    Me.txtHours.BackColor = System.Drawing.SystemColors.Window
    Me.txtHours.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.txtHours.Cursor = System.Windows.Forms.Cursors.IBeam
    Me.txtHours.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.txtHours.ForeColor = System.Drawing.SystemColors.WindowText
    Me.txtHours.Location = New System.Drawing.Point(20, 324)
    Me.txtHours.MaxLength = 0
    Me.txtHours.Name = "txtHours"
    Me.txtHours.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.txtHours.Size = New System.Drawing.Size(49, 20)
    Me.txtHours.TabIndex = 35
    Me.txtHours.TabStop = False
    Me.txtHours.Text = "txtHours"
    '
    'txtAllDayHours
    '
    Me.txtAllDayHours.AcceptsReturn = True
    Me.txtAllDayHours.BackColor = System.Drawing.SystemColors.Window
    Me.txtAllDayHours.Cursor = System.Windows.Forms.Cursors.IBeam
    Me.txtAllDayHours.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.txtAllDayHours.ForeColor = System.Drawing.SystemColors.WindowText
    Me.txtAllDayHours.Location = New System.Drawing.Point(610, 139)
    Me.txtAllDayHours.MaxLength = 0
    Me.txtAllDayHours.Name = "txtAllDayHours"
    Me.txtAllDayHours.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.txtAllDayHours.Size = New System.Drawing.Size(29, 20)
    Me.txtAllDayHours.TabIndex = 33
    Me.txtAllDayHours.TabStop = False
    Me.txtAllDayHours.Text = "8"
    '
    'frmInfo
    '
    Me.frmInfo.BackColor = System.Drawing.SystemColors.Control
    Me.frmInfo.Controls.Add(Me.cboEmployeeName)
    Me.frmInfo.Controls.Add(Me.cboDuration)
    Me.frmInfo.Controls.Add(Me.chkOnlyNon0)
    Me.frmInfo.Controls.Add(Me.txtOnlyProject)
    Me.frmInfo.Controls.Add(Me.txtOnlyContact)
    Me.frmInfo.Controls.Add(Me.chkOnlyPublic)
    Me.frmInfo.Controls.Add(Me.chkOnlyCompleted)
    Me.frmInfo.Controls.Add(Me.cmdInitialize)
    Me.frmInfo.Controls.Add(Me.cboSort)
    Me.frmInfo.Controls.Add(Me.cmdViewIncomplete)
    Me.frmInfo.Controls.Add(Me.cmdViewPrivate)
    Me.frmInfo.Controls.Add(Me.cmdDefaults)
    Me.frmInfo.Controls.Add(Me.cmdOnlyContactFind)
    Me.frmInfo.Controls.Add(Me.cmdOnlyProjectFind)
    Me.frmInfo.Controls.Add(Me.cmdView0Hours)
    Me.frmInfo.Controls.Add(Me.dtmStartDate)
    Me.frmInfo.Controls.Add(Me.dtmEndDate)
    Me.frmInfo.Controls.Add(Me.CmdAdvanced)
    Me.frmInfo.Controls.Add(Me.lblOnlyProject)
    Me.frmInfo.Controls.Add(Me.lblOnlyContact)
    Me.frmInfo.Controls.Add(Me.lblStartDay)
    Me.frmInfo.Controls.Add(Me.Label2)
    Me.frmInfo.Controls.Add(Me.lblSort)
    Me.frmInfo.Controls.Add(Me.lblStarting)
    Me.frmInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.frmInfo.ForeColor = System.Drawing.SystemColors.ControlText
    Me.frmInfo.Location = New System.Drawing.Point(4, 36)
    Me.frmInfo.Name = "frmInfo"
    Me.frmInfo.Padding = New System.Windows.Forms.Padding(0)
    Me.frmInfo.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.frmInfo.Size = New System.Drawing.Size(755, 101)
    Me.frmInfo.TabIndex = 4
    Me.frmInfo.TabStop = False
    Me.frmInfo.Text = "Timesheet Options"
    '
    'cboEmployeeName
    '
    Me.cboEmployeeName.CheckedListSettings.CheckStateMember = ""
    Appearance21.BackColor = System.Drawing.SystemColors.Window
    Appearance21.BorderColor = System.Drawing.SystemColors.InactiveCaption
    Me.cboEmployeeName.DisplayLayout.Appearance = Appearance21
    Me.cboEmployeeName.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
    Me.cboEmployeeName.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
    Appearance22.BackColor = System.Drawing.SystemColors.ActiveBorder
    Appearance22.BackColor2 = System.Drawing.SystemColors.ControlDark
    Appearance22.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
    Appearance22.BorderColor = System.Drawing.SystemColors.Window
    Me.cboEmployeeName.DisplayLayout.GroupByBox.Appearance = Appearance22
    Appearance8.ForeColor = System.Drawing.SystemColors.GrayText
    Me.cboEmployeeName.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance8
    Me.cboEmployeeName.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
    Appearance15.BackColor = System.Drawing.SystemColors.ControlLightLight
    Appearance15.BackColor2 = System.Drawing.SystemColors.Control
    Appearance15.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
    Appearance15.ForeColor = System.Drawing.SystemColors.GrayText
    Me.cboEmployeeName.DisplayLayout.GroupByBox.PromptAppearance = Appearance15
    Me.cboEmployeeName.DisplayLayout.MaxColScrollRegions = 1
    Me.cboEmployeeName.DisplayLayout.MaxRowScrollRegions = 1
    Appearance16.BackColor = System.Drawing.SystemColors.Window
    Appearance16.ForeColor = System.Drawing.SystemColors.ControlText
    Me.cboEmployeeName.DisplayLayout.Override.ActiveCellAppearance = Appearance16
    Appearance18.BackColor = System.Drawing.SystemColors.Highlight
    Appearance18.ForeColor = System.Drawing.SystemColors.HighlightText
    Me.cboEmployeeName.DisplayLayout.Override.ActiveRowAppearance = Appearance18
    Me.cboEmployeeName.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
    Me.cboEmployeeName.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
    Appearance11.BackColor = System.Drawing.SystemColors.Window
    Me.cboEmployeeName.DisplayLayout.Override.CardAreaAppearance = Appearance11
    Appearance19.BorderColor = System.Drawing.Color.Silver
    Appearance19.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
    Me.cboEmployeeName.DisplayLayout.Override.CellAppearance = Appearance19
    Me.cboEmployeeName.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect
    Me.cboEmployeeName.DisplayLayout.Override.CellPadding = 0
    Appearance14.BackColor = System.Drawing.SystemColors.Control
    Appearance14.BackColor2 = System.Drawing.SystemColors.ControlDark
    Appearance14.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
    Appearance14.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
    Appearance14.BorderColor = System.Drawing.SystemColors.Window
    Me.cboEmployeeName.DisplayLayout.Override.GroupByRowAppearance = Appearance14
    Appearance3.TextHAlignAsString = "Left"
    Me.cboEmployeeName.DisplayLayout.Override.HeaderAppearance = Appearance3
    Me.cboEmployeeName.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortSingle
    Me.cboEmployeeName.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
    Appearance12.BackColor = System.Drawing.SystemColors.Window
    Appearance12.BorderColor = System.Drawing.Color.Silver
    Me.cboEmployeeName.DisplayLayout.Override.RowAppearance = Appearance12
    Me.cboEmployeeName.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
    Appearance17.BackColor = System.Drawing.SystemColors.ControlLight
    Me.cboEmployeeName.DisplayLayout.Override.TemplateAddRowAppearance = Appearance17
    Me.cboEmployeeName.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
    Me.cboEmployeeName.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
    Me.cboEmployeeName.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
    Me.cboEmployeeName.DropDownStyle = Infragistics.Win.UltraWinGrid.UltraComboStyle.DropDownList
    Me.cboEmployeeName.LimitToList = True
    Me.cboEmployeeName.Location = New System.Drawing.Point(449, 15)
    Me.cboEmployeeName.Name = "cboEmployeeName"
    Me.cboEmployeeName.Size = New System.Drawing.Size(116, 22)
    Me.cboEmployeeName.TabIndex = 88
    '
    'cboDuration
    '
    Me.cboDuration.BackColor = System.Drawing.SystemColors.Window
    Me.cboDuration.Cursor = System.Windows.Forms.Cursors.Default
    Me.cboDuration.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cboDuration.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.cboDuration.ForeColor = System.Drawing.SystemColors.WindowText
    Me.cboDuration.Items.AddRange(New Object() {"Weekly", "Biweekly", "Twice a month", "Monthly"})
    Me.cboDuration.Location = New System.Drawing.Point(8, 16)
    Me.cboDuration.Name = "cboDuration"
    Me.cboDuration.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.cboDuration.Size = New System.Drawing.Size(97, 21)
    Me.cboDuration.TabIndex = 78
    Me.cboDuration.TabStop = False
    '
    'chkOnlyNon0
    '
    Me.chkOnlyNon0.BackColor = System.Drawing.SystemColors.Control
    Me.chkOnlyNon0.Checked = True
    Me.chkOnlyNon0.CheckState = System.Windows.Forms.CheckState.Checked
    Me.chkOnlyNon0.Cursor = System.Windows.Forms.Cursors.Default
    Me.chkOnlyNon0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.chkOnlyNon0.ForeColor = System.Drawing.SystemColors.ControlText
    Me.chkOnlyNon0.Location = New System.Drawing.Point(8, 83)
    Me.chkOnlyNon0.Name = "chkOnlyNon0"
    Me.chkOnlyNon0.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.chkOnlyNon0.Size = New System.Drawing.Size(155, 15)
    Me.chkOnlyNon0.TabIndex = 67
    Me.chkOnlyNon0.TabStop = False
    Me.chkOnlyNon0.Text = "Exclude 0 duration activities"
    Me.chkOnlyNon0.UseVisualStyleBackColor = False
    Me.chkOnlyNon0.Visible = False
    '
    'txtOnlyProject
    '
    Me.txtOnlyProject.AcceptsReturn = True
    Me.txtOnlyProject.BackColor = System.Drawing.SystemColors.Window
    Me.txtOnlyProject.Cursor = System.Windows.Forms.Cursors.IBeam
    Me.txtOnlyProject.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.txtOnlyProject.ForeColor = System.Drawing.Color.Black
    Me.txtOnlyProject.Location = New System.Drawing.Point(380, 64)
    Me.txtOnlyProject.MaxLength = 0
    Me.txtOnlyProject.Name = "txtOnlyProject"
    Me.txtOnlyProject.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.txtOnlyProject.Size = New System.Drawing.Size(81, 20)
    Me.txtOnlyProject.TabIndex = 28
    Me.txtOnlyProject.TabStop = False
    Me.txtOnlyProject.Visible = False
    '
    'txtOnlyContact
    '
    Me.txtOnlyContact.AcceptsReturn = True
    Me.txtOnlyContact.BackColor = System.Drawing.SystemColors.Window
    Me.txtOnlyContact.Cursor = System.Windows.Forms.Cursors.IBeam
    Me.txtOnlyContact.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.txtOnlyContact.ForeColor = System.Drawing.Color.Black
    Me.txtOnlyContact.Location = New System.Drawing.Point(380, 40)
    Me.txtOnlyContact.MaxLength = 0
    Me.txtOnlyContact.Name = "txtOnlyContact"
    Me.txtOnlyContact.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.txtOnlyContact.Size = New System.Drawing.Size(81, 20)
    Me.txtOnlyContact.TabIndex = 26
    Me.txtOnlyContact.TabStop = False
    Me.txtOnlyContact.Visible = False
    '
    'chkOnlyPublic
    '
    Me.chkOnlyPublic.BackColor = System.Drawing.SystemColors.Control
    Me.chkOnlyPublic.Checked = True
    Me.chkOnlyPublic.CheckState = System.Windows.Forms.CheckState.Checked
    Me.chkOnlyPublic.Cursor = System.Windows.Forms.Cursors.Default
    Me.chkOnlyPublic.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.chkOnlyPublic.ForeColor = System.Drawing.SystemColors.ControlText
    Me.chkOnlyPublic.Location = New System.Drawing.Point(8, 63)
    Me.chkOnlyPublic.Name = "chkOnlyPublic"
    Me.chkOnlyPublic.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.chkOnlyPublic.Size = New System.Drawing.Size(143, 15)
    Me.chkOnlyPublic.TabIndex = 23
    Me.chkOnlyPublic.TabStop = False
    Me.chkOnlyPublic.Text = "Exclude Private Activities"
    Me.chkOnlyPublic.UseVisualStyleBackColor = False
    Me.chkOnlyPublic.Visible = False
    '
    'chkOnlyCompleted
    '
    Me.chkOnlyCompleted.BackColor = System.Drawing.SystemColors.Control
    Me.chkOnlyCompleted.Checked = True
    Me.chkOnlyCompleted.CheckState = System.Windows.Forms.CheckState.Checked
    Me.chkOnlyCompleted.Cursor = System.Windows.Forms.Cursors.Default
    Me.chkOnlyCompleted.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.chkOnlyCompleted.ForeColor = System.Drawing.SystemColors.ControlText
    Me.chkOnlyCompleted.Location = New System.Drawing.Point(8, 42)
    Me.chkOnlyCompleted.Name = "chkOnlyCompleted"
    Me.chkOnlyCompleted.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.chkOnlyCompleted.Size = New System.Drawing.Size(149, 15)
    Me.chkOnlyCompleted.TabIndex = 22
    Me.chkOnlyCompleted.TabStop = False
    Me.chkOnlyCompleted.Text = "Exclude Pending Activities"
    Me.chkOnlyCompleted.UseVisualStyleBackColor = False
    Me.chkOnlyCompleted.Visible = False
    '
    'cmdInitialize
    '
    Me.cmdInitialize.Location = New System.Drawing.Point(631, 13)
    Me.cmdInitialize.Name = "cmdInitialize"
    Me.cmdInitialize.Size = New System.Drawing.Size(118, 25)
    Me.cmdInitialize.TabIndex = 21
    Me.cmdInitialize.Text = "Show Timesheet"
    '
    'cboSort
    '
    Me.cboSort.BackColor = System.Drawing.SystemColors.Window
    Me.cboSort.Cursor = System.Windows.Forms.Cursors.Default
    Me.cboSort.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cboSort.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.cboSort.ForeColor = System.Drawing.SystemColors.WindowText
    Me.cboSort.Location = New System.Drawing.Point(580, 44)
    Me.cboSort.Name = "cboSort"
    Me.cboSort.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.cboSort.Size = New System.Drawing.Size(125, 21)
    Me.cboSort.TabIndex = 20
    Me.cboSort.TabStop = False
    Me.cboSort.Visible = False
    '
    'cmdViewIncomplete
    '
    Me.cmdViewIncomplete.Location = New System.Drawing.Point(164, 40)
    Me.cmdViewIncomplete.Name = "cmdViewIncomplete"
    Me.cmdViewIncomplete.Size = New System.Drawing.Size(87, 18)
    Me.cmdViewIncomplete.TabIndex = 24
    Me.cmdViewIncomplete.Visible = False
    '
    'cmdViewPrivate
    '
    Me.cmdViewPrivate.Location = New System.Drawing.Point(164, 60)
    Me.cmdViewPrivate.Name = "cmdViewPrivate"
    Me.cmdViewPrivate.Size = New System.Drawing.Size(87, 18)
    Me.cmdViewPrivate.TabIndex = 25
    Me.cmdViewPrivate.Visible = False
    '
    'cmdDefaults
    '
    Me.cmdDefaults.Location = New System.Drawing.Point(587, 13)
    Me.cmdDefaults.Name = "cmdDefaults"
    Me.cmdDefaults.Size = New System.Drawing.Size(79, 25)
    Me.cmdDefaults.TabIndex = 30
    Me.cmdDefaults.Visible = False
    '
    'cmdOnlyContactFind
    '
    Me.cmdOnlyContactFind.Location = New System.Drawing.Point(464, 40)
    Me.cmdOnlyContactFind.Name = "cmdOnlyContactFind"
    Me.cmdOnlyContactFind.Size = New System.Drawing.Size(35, 22)
    Me.cmdOnlyContactFind.TabIndex = 27
    Me.cmdOnlyContactFind.Visible = False
    '
    'cmdOnlyProjectFind
    '
    Me.cmdOnlyProjectFind.Location = New System.Drawing.Point(464, 64)
    Me.cmdOnlyProjectFind.Name = "cmdOnlyProjectFind"
    Me.cmdOnlyProjectFind.Size = New System.Drawing.Size(35, 22)
    Me.cmdOnlyProjectFind.TabIndex = 29
    Me.cmdOnlyProjectFind.Visible = False
    '
    'cmdView0Hours
    '
    Me.cmdView0Hours.Location = New System.Drawing.Point(164, 80)
    Me.cmdView0Hours.Name = "cmdView0Hours"
    Me.cmdView0Hours.Size = New System.Drawing.Size(87, 18)
    Me.cmdView0Hours.TabIndex = 68
    Me.cmdView0Hours.Visible = False
    '
    'dtmStartDate
    '
    Me.dtmStartDate.HourFormat = VBP_Controls.ctlDateBox.HourFormatType.Format12Hour
    Me.dtmStartDate.Location = New System.Drawing.Point(195, 16)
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
    Me.dtmStartDate.Size = New System.Drawing.Size(92, 20)
    Me.dtmStartDate.TabIndex = 79
    Me.dtmStartDate.ToolTip = ""
    Me.dtmStartDate.UseAMPM = False
    Me.dtmStartDate.Value = New Date(CType(0, Long))
    '
    'dtmEndDate
    '
    Me.dtmEndDate.HourFormat = VBP_Controls.ctlDateBox.HourFormatType.Format12Hour
    Me.dtmEndDate.Location = New System.Drawing.Point(329, 16)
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
    Me.dtmEndDate.Size = New System.Drawing.Size(87, 20)
    Me.dtmEndDate.TabIndex = 80
    Me.dtmEndDate.ToolTip = ""
    Me.dtmEndDate.UseAMPM = False
    Me.dtmEndDate.Value = New Date(CType(0, Long))
    '
    'CmdAdvanced
    '
    Me.CmdAdvanced.Location = New System.Drawing.Point(572, 13)
    Me.CmdAdvanced.Name = "CmdAdvanced"
    Me.CmdAdvanced.Size = New System.Drawing.Size(53, 25)
    Me.CmdAdvanced.TabIndex = 82
    Me.CmdAdvanced.Text = "Options"
    '
    'lblOnlyProject
    '
    Me.lblOnlyProject.BackColor = System.Drawing.SystemColors.Control
    Me.lblOnlyProject.Cursor = System.Windows.Forms.Cursors.Default
    Me.lblOnlyProject.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblOnlyProject.ForeColor = System.Drawing.SystemColors.ControlText
    Me.lblOnlyProject.Location = New System.Drawing.Point(260, 68)
    Me.lblOnlyProject.Name = "lblOnlyProject"
    Me.lblOnlyProject.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.lblOnlyProject.Size = New System.Drawing.Size(117, 17)
    Me.lblOnlyProject.TabIndex = 63
    Me.lblOnlyProject.Text = "Only Load Project Code"
    Me.lblOnlyProject.TextAlign = System.Drawing.ContentAlignment.TopRight
    Me.lblOnlyProject.Visible = False
    '
    'lblOnlyContact
    '
    Me.lblOnlyContact.BackColor = System.Drawing.SystemColors.Control
    Me.lblOnlyContact.Cursor = System.Windows.Forms.Cursors.Default
    Me.lblOnlyContact.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblOnlyContact.ForeColor = System.Drawing.SystemColors.ControlText
    Me.lblOnlyContact.Location = New System.Drawing.Point(260, 44)
    Me.lblOnlyContact.Name = "lblOnlyContact"
    Me.lblOnlyContact.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.lblOnlyContact.Size = New System.Drawing.Size(117, 17)
    Me.lblOnlyContact.TabIndex = 62
    Me.lblOnlyContact.Text = "Only Load Contact ID"
    Me.lblOnlyContact.TextAlign = System.Drawing.ContentAlignment.TopRight
    Me.lblOnlyContact.Visible = False
    '
    'lblStartDay
    '
    Me.lblStartDay.BackColor = System.Drawing.SystemColors.Control
    Me.lblStartDay.Cursor = System.Windows.Forms.Cursors.Default
    Me.lblStartDay.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblStartDay.ForeColor = System.Drawing.SystemColors.ControlText
    Me.lblStartDay.Location = New System.Drawing.Point(289, 19)
    Me.lblStartDay.Name = "lblStartDay"
    Me.lblStartDay.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.lblStartDay.Size = New System.Drawing.Size(43, 17)
    Me.lblStartDay.TabIndex = 12
    Me.lblStartDay.Text = "Ending "
    Me.lblStartDay.TextAlign = System.Drawing.ContentAlignment.TopRight
    '
    'Label2
    '
    Me.Label2.BackColor = System.Drawing.SystemColors.Control
    Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
    Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
    Me.Label2.Location = New System.Drawing.Point(103, 19)
    Me.Label2.Name = "Label2"
    Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.Label2.Size = New System.Drawing.Size(89, 17)
    Me.Label2.TabIndex = 11
    Me.Label2.Text = "Period Starting"
    Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
    '
    'lblSort
    '
    Me.lblSort.BackColor = System.Drawing.SystemColors.Control
    Me.lblSort.Cursor = System.Windows.Forms.Cursors.Default
    Me.lblSort.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblSort.ForeColor = System.Drawing.SystemColors.ControlText
    Me.lblSort.Location = New System.Drawing.Point(505, 47)
    Me.lblSort.Name = "lblSort"
    Me.lblSort.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.lblSort.Size = New System.Drawing.Size(65, 17)
    Me.lblSort.TabIndex = 8
    Me.lblSort.Text = "Load Order"
    Me.lblSort.TextAlign = System.Drawing.ContentAlignment.TopRight
    Me.lblSort.Visible = False
    '
    'lblStarting
    '
    Me.lblStarting.BackColor = System.Drawing.SystemColors.Control
    Me.lblStarting.Cursor = System.Windows.Forms.Cursors.Default
    Me.lblStarting.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblStarting.ForeColor = System.Drawing.SystemColors.ControlText
    Me.lblStarting.Location = New System.Drawing.Point(413, 19)
    Me.lblStarting.Name = "lblStarting"
    Me.lblStarting.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.lblStarting.Size = New System.Drawing.Size(34, 17)
    Me.lblStarting.TabIndex = 5
    Me.lblStarting.Text = "User"
    Me.lblStarting.TextAlign = System.Drawing.ContentAlignment.TopRight
    '
    'cboActivity
    '
    Me.cboActivity.AutoSearch = VBP_Controls.clsControls.AutoSearchType.Start
    Me.cboActivity.BackColorDDSel = System.Drawing.Color.Empty
    Me.cboActivity.BackColorFixed = System.Drawing.Color.Empty
    Me.cboActivity.BackColorSel = System.Drawing.Color.Empty
    Me.cboActivity.BranchCol = 0
    Me.cboActivity.ColAlign = New Object() {VBP_Controls.ctlComboBox.ColAlignType.AlignRightCenter, VBP_Controls.ctlComboBox.ColAlignType.AlignRightCenter, VBP_Controls.ctlComboBox.ColAlignType.AlignRightCenter, VBP_Controls.ctlComboBox.ColAlignType.AlignRightCenter, VBP_Controls.ctlComboBox.ColAlignType.AlignRightCenter, VBP_Controls.ctlComboBox.ColAlignType.AlignRightCenter, VBP_Controls.ctlComboBox.ColAlignType.AlignRightCenter, VBP_Controls.ctlComboBox.ColAlignType.AlignRightCenter, VBP_Controls.ctlComboBox.ColAlignType.AlignRightCenter, VBP_Controls.ctlComboBox.ColAlignType.AlignRightCenter}
    Me.cboActivity.ColDelim = "~"
    Me.cboActivity.Cols = 10
    Me.cboActivity.ColWidths = Nothing
    Me.cboActivity.DataSource = Nothing
    Me.cboActivity.FocusSelect = True
    Me.cboActivity.ForeColorDDSel = System.Drawing.Color.Empty
    Me.cboActivity.ForeColorFixed = System.Drawing.Color.Empty
    Me.cboActivity.ForeColorSel = System.Drawing.Color.Empty
    Me.cboActivity.HeaderText = Nothing
    Me.cboActivity.ListBoxHeight = CType(0, Long)
    Me.cboActivity.ListBoxWidth = CType(0, Long)
    Me.cboActivity.ListIndex = -1
    Me.cboActivity.Location = New System.Drawing.Point(407, -12)
    Me.cboActivity.MaxLength = 0
    Me.cboActivity.MouseIcon = System.Windows.Forms.Cursors.Default
    Me.cboActivity.MousePointer = System.Windows.Forms.Cursors.Default
    Me.cboActivity.Name = "cboActivity"
    Me.cboActivity.RowHiLite = False
    Me.cboActivity.RowHiLtColor = System.Drawing.Color.Empty
    Me.cboActivity.ScrollBars = VBP_Controls.ctlComboBox.ScrollBarType.ScrollBarNone
    Me.cboActivity.ShowColumnHeader = True
    Me.cboActivity.Size = New System.Drawing.Size(156, 21)
    Me.cboActivity.Style = VBP_Controls.ctlComboBox.StyleType.DropDown_Combo
    Me.cboActivity.TabIndex = 73
    Me.cboActivity.ToolTip = ""
    Me.cboActivity.ValueCol = 0
    Me.cboActivity.Visible = False
    '
    'lblTitle
    '
    Me.lblTitle.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.lblTitle.BackColor = System.Drawing.SystemColors.Control
    Me.lblTitle.Cursor = System.Windows.Forms.Cursors.Default
    Me.lblTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblTitle.ForeColor = System.Drawing.SystemColors.ControlText
    Me.lblTitle.Location = New System.Drawing.Point(20, 12)
    Me.lblTitle.Name = "lblTitle"
    Me.lblTitle.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.lblTitle.Size = New System.Drawing.Size(714, 21)
    Me.lblTitle.TabIndex = 83
    Me.lblTitle.Text = "Timesheet Data Entry Module"
    Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.TopCenter
    '
    'lblAllDayLeft
    '
    Me.lblAllDayLeft.AutoSize = True
    Me.lblAllDayLeft.BackColor = System.Drawing.SystemColors.Control
    Me.lblAllDayLeft.Cursor = System.Windows.Forms.Cursors.Default
    Me.lblAllDayLeft.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblAllDayLeft.ForeColor = System.Drawing.SystemColors.ControlText
    Me.lblAllDayLeft.Location = New System.Drawing.Point(292, 140)
    Me.lblAllDayLeft.Name = "lblAllDayLeft"
    Me.lblAllDayLeft.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.lblAllDayLeft.Size = New System.Drawing.Size(315, 13)
    Me.lblAllDayLeft.TabIndex = 74
    Me.lblAllDayLeft.Text = "An activity record flagged as ""All Day Activity"" is loaded as taking"
    '
    'lblAllDayRight
    '
    Me.lblAllDayRight.BackColor = System.Drawing.SystemColors.Control
    Me.lblAllDayRight.Cursor = System.Windows.Forms.Cursors.Default
    Me.lblAllDayRight.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblAllDayRight.ForeColor = System.Drawing.SystemColors.ControlText
    Me.lblAllDayRight.Location = New System.Drawing.Point(642, 140)
    Me.lblAllDayRight.Name = "lblAllDayRight"
    Me.lblAllDayRight.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.lblAllDayRight.Size = New System.Drawing.Size(28, 17)
    Me.lblAllDayRight.TabIndex = 34
    Me.lblAllDayRight.Text = "hours"
    '
    'Label4
    '
    Me.Label4.BackColor = System.Drawing.SystemColors.Control
    Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
    Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
    Me.Label4.Location = New System.Drawing.Point(-200, -248)
    Me.Label4.Name = "Label4"
    Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.Label4.Size = New System.Drawing.Size(208, 17)
    Me.Label4.TabIndex = 14
    Me.Label4.Text = "Enter Timesheet data for the week starting:"
    '
    'lblInstructions1
    '
    Me.lblInstructions1.AutoSize = True
    Me.lblInstructions1.BackColor = System.Drawing.SystemColors.Control
    Me.lblInstructions1.Cursor = System.Windows.Forms.Cursors.Default
    Me.lblInstructions1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblInstructions1.ForeColor = System.Drawing.SystemColors.ControlText
    Me.lblInstructions1.Location = New System.Drawing.Point(12, 140)
    Me.lblInstructions1.Name = "lblInstructions1"
    Me.lblInstructions1.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.lblInstructions1.Size = New System.Drawing.Size(284, 13)
    Me.lblInstructions1.TabIndex = 13
    Me.lblInstructions1.Text = "Double-click on any cell to view the corresponding record. "
    '
    'cmdQuickEdit
    '
    Me.cmdQuickEdit.Location = New System.Drawing.Point(101, 511)
    Me.cmdQuickEdit.Name = "cmdQuickEdit"
    Me.cmdQuickEdit.Size = New System.Drawing.Size(67, 25)
    Me.cmdQuickEdit.TabIndex = 75
    Me.cmdQuickEdit.Text = "Quick Edit - NOT IN 2010"
    Me.cmdQuickEdit.Visible = False
    '
    'Images
    '
    Me.Images.ImageStream = CType(resources.GetObject("Images.ImageStream"), System.Windows.Forms.ImageListStreamer)
    Me.Images.TransparentColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
    Me.Images.Images.SetKeyName(0, "UnChecked")
    Me.Images.Images.SetKeyName(1, "Checked")
    '
    'TextBox2
    '
    Me.TextBox2.Location = New System.Drawing.Point(16, -3)
    Me.TextBox2.Name = "TextBox2"
    Me.TextBox2.Size = New System.Drawing.Size(50, 20)
    Me.TextBox2.TabIndex = 75
    Me.TextBox2.Text = "400"
    Me.TextBox2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
    '
    'tmrLVEvent
    '
    Me.tmrLVEvent.Interval = 50
    '
    'cmdClearTB1
    '
    Me.cmdClearTB1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.cmdClearTB1.BackColor = System.Drawing.SystemColors.Control
    Me.cmdClearTB1.Cursor = System.Windows.Forms.Cursors.Default
    Me.cmdClearTB1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.cmdClearTB1.ForeColor = System.Drawing.SystemColors.ControlText
    Me.cmdClearTB1.Location = New System.Drawing.Point(717, 607)
    Me.cmdClearTB1.Name = "cmdClearTB1"
    Me.cmdClearTB1.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.cmdClearTB1.Size = New System.Drawing.Size(56, 21)
    Me.cmdClearTB1.TabIndex = 76
    Me.cmdClearTB1.TabStop = False
    Me.cmdClearTB1.Text = "Clear"
    Me.cmdClearTB1.UseVisualStyleBackColor = False
    '
    'TextBox1
    '
    Me.TextBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.TextBox1.Location = New System.Drawing.Point(18, 575)
    Me.TextBox1.Multiline = True
    Me.TextBox1.Name = "TextBox1"
    Me.TextBox1.Size = New System.Drawing.Size(683, 58)
    Me.TextBox1.TabIndex = 78
    '
    'cmdHide
    '
    Me.cmdHide.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.cmdHide.BackColor = System.Drawing.SystemColors.Control
    Me.cmdHide.Cursor = System.Windows.Forms.Cursors.Default
    Me.cmdHide.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.cmdHide.ForeColor = System.Drawing.SystemColors.ControlText
    Me.cmdHide.Location = New System.Drawing.Point(717, 580)
    Me.cmdHide.Name = "cmdHide"
    Me.cmdHide.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.cmdHide.Size = New System.Drawing.Size(56, 21)
    Me.cmdHide.TabIndex = 79
    Me.cmdHide.TabStop = False
    Me.cmdHide.Text = "Hide"
    Me.cmdHide.UseVisualStyleBackColor = False
    '
    'TimesheetForm
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.BackColor = System.Drawing.SystemColors.Control
    Me.ClientSize = New System.Drawing.Size(792, 636)
    Me.Controls.Add(Me.cmdHide)
    Me.Controls.Add(Me.TextBox1)
    Me.Controls.Add(Me.cmdClearTB1)
    Me.Controls.Add(Me.TextBox2)
    Me.Controls.Add(Me.fraGUI)
    Me.Controls.Add(Me.picView)
    Me.Controls.Add(Me.cmdDebug)
    Me.Cursor = System.Windows.Forms.Cursors.Default
    Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.HelpButton = True
    Me.Location = New System.Drawing.Point(4, 23)
    Me.MinimizeBox = False
    Me.Name = "TimesheetForm"
    Me.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.ShowIcon = False
    Me.ShowInTaskbar = False
    Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
    Me.Text = "Timesheets"
    CType(Me.picView, System.ComponentModel.ISupportInitialize).EndInit()
    Me.fraGUI.ResumeLayout(False)
    Me.fraGUI.PerformLayout()
    CType(Me.ug2, System.ComponentModel.ISupportInitialize).EndInit()
    Me.frmBottom.ResumeLayout(False)
    Me.frmBottom.PerformLayout()
    Me.frmInfo.ResumeLayout(False)
    Me.frmInfo.PerformLayout()
    CType(Me.cboEmployeeName, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub
End Class
