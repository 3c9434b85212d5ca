Partial Class ConstantContactForm
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance10 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance11 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance12 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance13 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance14 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance15 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance16 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance17 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance18 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance19 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance20 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance21 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance22 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance23 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance24 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance25 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance26 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.tbcTopLevel = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.tbcListMgmt = New System.Windows.Forms.TabControl()
        Me.tbpAddNames = New System.Windows.Forms.TabPage()
        Me.txtProcess = New System.Windows.Forms.TextBox()
        Me.cbExpAssocContacts = New System.Windows.Forms.CheckBox()
        Me.ExportAssociatesUltraCombo = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.bFilterAssociates = New System.Windows.Forms.Button()
        Me._fraFilterInfo_1 = New System.Windows.Forms.GroupBox()
        Me.ExportAssociatesLabel = New System.Windows.Forms.Label()
        Me.ExportAssociatesCheckBox = New System.Windows.Forms.CheckBox()
        Me.cmdRemove = New System.Windows.Forms.Button()
        Me.cbExpContAssociates = New System.Windows.Forms.CheckBox()
        Me.cmdAdd = New System.Windows.Forms.Button()
        Me._LblInstructions_1 = New System.Windows.Forms.Label()
        Me.ExportContactsUltraCombo = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.lblNamesSearchsContacts = New System.Windows.Forms.Label()
        Me.bFilterContacts = New System.Windows.Forms.Button()
        Me._fraFilterInfo_0 = New System.Windows.Forms.GroupBox()
        Me.ExportContactsLabel = New System.Windows.Forms.Label()
        Me.ExportContactsCheckBox = New System.Windows.Forms.CheckBox()
        Me.ShapeContainer2 = New Microsoft.VisualBasic.PowerPacks.ShapeContainer()
        Me.LineShape1 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.Line1 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.tbpCurrNames = New System.Windows.Forms.TabPage()
        Me.lblDupsAndBlanks = New System.Windows.Forms.Label()
        Me.cmdRemoveSelected = New System.Windows.Forms.Button()
        Me.txtCodeInGrid = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.lvwResList = New System.Windows.Forms.ListView()
        Me.ContactID = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.AssocID = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lcType = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lcDisplayName = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.EMail = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.icFirst = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.icLast = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.icCompany = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.cmdExpListToCC = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.txtCode = New System.Windows.Forms.TextBox()
        Me.dtmUpdatedOn = New VBP_Controls.ctlDateBox()
        Me.dtmAddedOn = New VBP_Controls.ctlDateBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.cboList = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.txtUpdatedBy = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtAddedBy = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cmdEdit = New System.Windows.Forms.Button()
        Me.cmdSave = New System.Windows.Forms.Button()
        Me.txtList = New System.Windows.Forms.TextBox()
        Me.txtDescription = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.cmdAllSelect = New System.Windows.Forms.Button()
        Me.cmdAllUnselect = New System.Windows.Forms.Button()
        Me.cmdMassUpdate = New System.Windows.Forms.Button()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.lvwLists = New System.Windows.Forms.ListView()
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lblUrl = New System.Windows.Forms.Label()
        Me.lvwURLs = New System.Windows.Forms.ListView()
        Me.urNo = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.urUrl = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.cmdEditGuy = New System.Windows.Forms.Button()
        Me.lvwEvent = New System.Windows.Forms.ListView()
        Me.SVContactID = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.SVAssocID = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.SVType = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.SVDisplayName = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.SVEMail = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.SVFirstName = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.SVLastName = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.SVCompany = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.SVUrlNo = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.SVID = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.SVResState = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.SVResTerritory = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.txtECDate = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.txtECClicked = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.cboCampaign = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtECBounced = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.txtECOptOut = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.txtECForwarded = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.txtECOpened = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.txtECSent = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.cboEvent = New System.Windows.Forms.ComboBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.lvwCEClicks = New System.Windows.Forms.ListView()
        Me.urlName = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.urlClicks = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.txtCEResultsID = New System.Windows.Forms.TextBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.lvwCECampEvents = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader4 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader5 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader6 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader7 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.cmdExit = New System.Windows.Forms.Button()
        Me.txtStatus = New System.Windows.Forms.TextBox()
        Me.tbcTopLevel.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.tbcListMgmt.SuspendLayout()
        Me.tbpAddNames.SuspendLayout()
        CType(Me.ExportAssociatesUltraCombo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me._fraFilterInfo_1.SuspendLayout()
        CType(Me.ExportContactsUltraCombo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me._fraFilterInfo_0.SuspendLayout()
        Me.tbpCurrNames.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.cboList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        CType(Me.cboCampaign, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage3.SuspendLayout()
        Me.SuspendLayout()
        '
        'tbcTopLevel
        '
        Me.tbcTopLevel.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbcTopLevel.Controls.Add(Me.TabPage1)
        Me.tbcTopLevel.Controls.Add(Me.TabPage2)
        Me.tbcTopLevel.Controls.Add(Me.TabPage3)
        Me.tbcTopLevel.Location = New System.Drawing.Point(12, 4)
        Me.tbcTopLevel.Name = "tbcTopLevel"
        Me.tbcTopLevel.SelectedIndex = 0
        Me.tbcTopLevel.Size = New System.Drawing.Size(937, 529)
        Me.tbcTopLevel.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.tbcListMgmt)
        Me.TabPage1.Controls.Add(Me.GroupBox1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(929, 503)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "List Management"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'tbcListMgmt
        '
        Me.tbcListMgmt.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbcListMgmt.Controls.Add(Me.tbpAddNames)
        Me.tbcListMgmt.Controls.Add(Me.tbpCurrNames)
        Me.tbcListMgmt.Enabled = False
        Me.tbcListMgmt.Location = New System.Drawing.Point(20, 113)
        Me.tbcListMgmt.Name = "tbcListMgmt"
        Me.tbcListMgmt.SelectedIndex = 0
        Me.tbcListMgmt.Size = New System.Drawing.Size(896, 369)
        Me.tbcListMgmt.TabIndex = 178
        '
        'tbpAddNames
        '
        Me.tbpAddNames.Controls.Add(Me.txtProcess)
        Me.tbpAddNames.Controls.Add(Me.cbExpAssocContacts)
        Me.tbpAddNames.Controls.Add(Me.ExportAssociatesUltraCombo)
        Me.tbpAddNames.Controls.Add(Me.Label1)
        Me.tbpAddNames.Controls.Add(Me.bFilterAssociates)
        Me.tbpAddNames.Controls.Add(Me._fraFilterInfo_1)
        Me.tbpAddNames.Controls.Add(Me.ExportAssociatesCheckBox)
        Me.tbpAddNames.Controls.Add(Me.cmdRemove)
        Me.tbpAddNames.Controls.Add(Me.cbExpContAssociates)
        Me.tbpAddNames.Controls.Add(Me.cmdAdd)
        Me.tbpAddNames.Controls.Add(Me._LblInstructions_1)
        Me.tbpAddNames.Controls.Add(Me.ExportContactsUltraCombo)
        Me.tbpAddNames.Controls.Add(Me.lblNamesSearchsContacts)
        Me.tbpAddNames.Controls.Add(Me.bFilterContacts)
        Me.tbpAddNames.Controls.Add(Me._fraFilterInfo_0)
        Me.tbpAddNames.Controls.Add(Me.ExportContactsCheckBox)
        Me.tbpAddNames.Controls.Add(Me.ShapeContainer2)
        Me.tbpAddNames.Location = New System.Drawing.Point(4, 22)
        Me.tbpAddNames.Name = "tbpAddNames"
        Me.tbpAddNames.Padding = New System.Windows.Forms.Padding(3)
        Me.tbpAddNames.Size = New System.Drawing.Size(888, 343)
        Me.tbpAddNames.TabIndex = 0
        Me.tbpAddNames.Text = "Add/Remove from List"
        Me.tbpAddNames.UseVisualStyleBackColor = True
        '
        'txtProcess
        '
        Me.txtProcess.AcceptsReturn = True
        Me.txtProcess.BackColor = System.Drawing.SystemColors.Window
        Me.txtProcess.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtProcess.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtProcess.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtProcess.Location = New System.Drawing.Point(37, 263)
        Me.txtProcess.MaxLength = 0
        Me.txtProcess.Name = "txtProcess"
        Me.txtProcess.ReadOnly = True
        Me.txtProcess.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtProcess.Size = New System.Drawing.Size(830, 20)
        Me.txtProcess.TabIndex = 55
        Me.txtProcess.Visible = False
        '
        'cbExpAssocContacts
        '
        Me.cbExpAssocContacts.BackColor = System.Drawing.Color.Transparent
        Me.cbExpAssocContacts.Checked = True
        Me.cbExpAssocContacts.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbExpAssocContacts.Cursor = System.Windows.Forms.Cursors.Default
        Me.cbExpAssocContacts.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbExpAssocContacts.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cbExpAssocContacts.Location = New System.Drawing.Point(129, 160)
        Me.cbExpAssocContacts.Name = "cbExpAssocContacts"
        Me.cbExpAssocContacts.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cbExpAssocContacts.Size = New System.Drawing.Size(117, 25)
        Me.cbExpAssocContacts.TabIndex = 54
        Me.cbExpAssocContacts.TabStop = False
        Me.cbExpAssocContacts.Text = "Include Contacts"
        Me.cbExpAssocContacts.UseVisualStyleBackColor = False
        Me.cbExpAssocContacts.Visible = False
        '
        'ExportAssociatesUltraCombo
        '
        Me.ExportAssociatesUltraCombo.CheckedListSettings.CheckStateMember = ""
        Appearance1.BackColor = System.Drawing.SystemColors.Window
        Appearance1.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.ExportAssociatesUltraCombo.DisplayLayout.Appearance = Appearance1
        Me.ExportAssociatesUltraCombo.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.ExportAssociatesUltraCombo.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance2.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance2.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance2.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance2.BorderColor = System.Drawing.SystemColors.Window
        Me.ExportAssociatesUltraCombo.DisplayLayout.GroupByBox.Appearance = Appearance2
        Appearance3.ForeColor = System.Drawing.SystemColors.GrayText
        Me.ExportAssociatesUltraCombo.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance3
        Me.ExportAssociatesUltraCombo.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance4.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance4.BackColor2 = System.Drawing.SystemColors.Control
        Appearance4.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance4.ForeColor = System.Drawing.SystemColors.GrayText
        Me.ExportAssociatesUltraCombo.DisplayLayout.GroupByBox.PromptAppearance = Appearance4
        Me.ExportAssociatesUltraCombo.DisplayLayout.MaxColScrollRegions = 1
        Me.ExportAssociatesUltraCombo.DisplayLayout.MaxRowScrollRegions = 1
        Appearance5.BackColor = System.Drawing.SystemColors.Window
        Appearance5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ExportAssociatesUltraCombo.DisplayLayout.Override.ActiveCellAppearance = Appearance5
        Appearance6.BackColor = System.Drawing.SystemColors.Highlight
        Appearance6.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.ExportAssociatesUltraCombo.DisplayLayout.Override.ActiveRowAppearance = Appearance6
        Me.ExportAssociatesUltraCombo.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.ExportAssociatesUltraCombo.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance7.BackColor = System.Drawing.SystemColors.Window
        Me.ExportAssociatesUltraCombo.DisplayLayout.Override.CardAreaAppearance = Appearance7
        Appearance8.BorderColor = System.Drawing.Color.Silver
        Appearance8.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.ExportAssociatesUltraCombo.DisplayLayout.Override.CellAppearance = Appearance8
        Me.ExportAssociatesUltraCombo.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.ExportAssociatesUltraCombo.DisplayLayout.Override.CellPadding = 0
        Appearance9.BackColor = System.Drawing.SystemColors.Control
        Appearance9.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance9.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance9.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance9.BorderColor = System.Drawing.SystemColors.Window
        Me.ExportAssociatesUltraCombo.DisplayLayout.Override.GroupByRowAppearance = Appearance9
        Appearance10.TextHAlignAsString = "Left"
        Me.ExportAssociatesUltraCombo.DisplayLayout.Override.HeaderAppearance = Appearance10
        Me.ExportAssociatesUltraCombo.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.ExportAssociatesUltraCombo.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance11.BackColor = System.Drawing.SystemColors.Window
        Appearance11.BorderColor = System.Drawing.Color.Silver
        Me.ExportAssociatesUltraCombo.DisplayLayout.Override.RowAppearance = Appearance11
        Me.ExportAssociatesUltraCombo.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance12.BackColor = System.Drawing.SystemColors.ControlLight
        Me.ExportAssociatesUltraCombo.DisplayLayout.Override.TemplateAddRowAppearance = Appearance12
        Me.ExportAssociatesUltraCombo.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.ExportAssociatesUltraCombo.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.ExportAssociatesUltraCombo.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.ExportAssociatesUltraCombo.DropDownStyle = Infragistics.Win.UltraWinGrid.UltraComboStyle.DropDownList
        Me.ExportAssociatesUltraCombo.Location = New System.Drawing.Point(350, 160)
        Me.ExportAssociatesUltraCombo.Name = "ExportAssociatesUltraCombo"
        Me.ExportAssociatesUltraCombo.Size = New System.Drawing.Size(428, 22)
        Me.ExportAssociatesUltraCombo.TabIndex = 51
        Me.ExportAssociatesUltraCombo.Visible = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(252, 165)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(92, 13)
        Me.Label1.TabIndex = 53
        Me.Label1.Text = "Named Searches:"
        Me.Label1.Visible = False
        '
        'bFilterAssociates
        '
        Me.bFilterAssociates.Location = New System.Drawing.Point(792, 160)
        Me.bFilterAssociates.Name = "bFilterAssociates"
        Me.bFilterAssociates.Size = New System.Drawing.Size(75, 23)
        Me.bFilterAssociates.TabIndex = 52
        Me.bFilterAssociates.Text = "Add Filter"
        Me.bFilterAssociates.Visible = False
        '
        '_fraFilterInfo_1
        '
        Me._fraFilterInfo_1.BackColor = System.Drawing.SystemColors.Control
        Me._fraFilterInfo_1.Controls.Add(Me.ExportAssociatesLabel)
        Me._fraFilterInfo_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._fraFilterInfo_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._fraFilterInfo_1.Location = New System.Drawing.Point(26, 188)
        Me._fraFilterInfo_1.Name = "_fraFilterInfo_1"
        Me._fraFilterInfo_1.Padding = New System.Windows.Forms.Padding(0)
        Me._fraFilterInfo_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._fraFilterInfo_1.Size = New System.Drawing.Size(677, 69)
        Me._fraFilterInfo_1.TabIndex = 50
        Me._fraFilterInfo_1.TabStop = False
        Me._fraFilterInfo_1.Text = " Selected Associates Criteria "
        Me._fraFilterInfo_1.Visible = False
        '
        'ExportAssociatesLabel
        '
        Me.ExportAssociatesLabel.BackColor = System.Drawing.SystemColors.Control
        Me.ExportAssociatesLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.ExportAssociatesLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ExportAssociatesLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ExportAssociatesLabel.Location = New System.Drawing.Point(14, 19)
        Me.ExportAssociatesLabel.Name = "ExportAssociatesLabel"
        Me.ExportAssociatesLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ExportAssociatesLabel.Size = New System.Drawing.Size(646, 40)
        Me.ExportAssociatesLabel.TabIndex = 8
        Me.ExportAssociatesLabel.Visible = False
        '
        'ExportAssociatesCheckBox
        '
        Me.ExportAssociatesCheckBox.BackColor = System.Drawing.Color.Transparent
        Me.ExportAssociatesCheckBox.Cursor = System.Windows.Forms.Cursors.Default
        Me.ExportAssociatesCheckBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ExportAssociatesCheckBox.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ExportAssociatesCheckBox.Location = New System.Drawing.Point(21, 160)
        Me.ExportAssociatesCheckBox.Name = "ExportAssociatesCheckBox"
        Me.ExportAssociatesCheckBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ExportAssociatesCheckBox.Size = New System.Drawing.Size(113, 25)
        Me.ExportAssociatesCheckBox.TabIndex = 49
        Me.ExportAssociatesCheckBox.Text = "Export Associates"
        Me.ExportAssociatesCheckBox.UseVisualStyleBackColor = False
        Me.ExportAssociatesCheckBox.Visible = False
        '
        'cmdRemove
        '
        Me.cmdRemove.AutoSize = True
        Me.cmdRemove.Location = New System.Drawing.Point(459, 293)
        Me.cmdRemove.Name = "cmdRemove"
        Me.cmdRemove.Size = New System.Drawing.Size(319, 37)
        Me.cmdRemove.TabIndex = 48
        Me.cmdRemove.Text = "Remove Records that meet this search criteria from the List"
        '
        'cbExpContAssociates
        '
        Me.cbExpContAssociates.BackColor = System.Drawing.Color.Transparent
        Me.cbExpContAssociates.Checked = True
        Me.cbExpContAssociates.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbExpContAssociates.Cursor = System.Windows.Forms.Cursors.Default
        Me.cbExpContAssociates.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbExpContAssociates.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cbExpContAssociates.Location = New System.Drawing.Point(120, 55)
        Me.cbExpContAssociates.Name = "cbExpContAssociates"
        Me.cbExpContAssociates.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cbExpContAssociates.Size = New System.Drawing.Size(126, 25)
        Me.cbExpContAssociates.TabIndex = 45
        Me.cbExpContAssociates.TabStop = False
        Me.cbExpContAssociates.Text = "Include Associates"
        Me.cbExpContAssociates.UseVisualStyleBackColor = False
        '
        'cmdAdd
        '
        Me.cmdAdd.AutoSize = True
        Me.cmdAdd.Location = New System.Drawing.Point(139, 293)
        Me.cmdAdd.Name = "cmdAdd"
        Me.cmdAdd.Size = New System.Drawing.Size(291, 37)
        Me.cmdAdd.TabIndex = 44
        Me.cmdAdd.Text = "Add Records that meet this search criteria to the List"
        '
        '_LblInstructions_1
        '
        Me._LblInstructions_1.BackColor = System.Drawing.Color.Transparent
        Me._LblInstructions_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._LblInstructions_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._LblInstructions_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._LblInstructions_1.Location = New System.Drawing.Point(23, 13)
        Me._LblInstructions_1.Name = "_LblInstructions_1"
        Me._LblInstructions_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LblInstructions_1.Size = New System.Drawing.Size(677, 25)
        Me._LblInstructions_1.TabIndex = 42
        Me._LblInstructions_1.Text = "Select Names"
        Me._LblInstructions_1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ExportContactsUltraCombo
        '
        Me.ExportContactsUltraCombo.CheckedListSettings.CheckStateMember = ""
        Appearance13.BackColor = System.Drawing.SystemColors.Window
        Appearance13.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.ExportContactsUltraCombo.DisplayLayout.Appearance = Appearance13
        Me.ExportContactsUltraCombo.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.ExportContactsUltraCombo.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance14.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance14.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance14.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance14.BorderColor = System.Drawing.SystemColors.Window
        Me.ExportContactsUltraCombo.DisplayLayout.GroupByBox.Appearance = Appearance14
        Appearance15.ForeColor = System.Drawing.SystemColors.GrayText
        Me.ExportContactsUltraCombo.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance15
        Me.ExportContactsUltraCombo.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance16.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance16.BackColor2 = System.Drawing.SystemColors.Control
        Appearance16.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance16.ForeColor = System.Drawing.SystemColors.GrayText
        Me.ExportContactsUltraCombo.DisplayLayout.GroupByBox.PromptAppearance = Appearance16
        Me.ExportContactsUltraCombo.DisplayLayout.MaxColScrollRegions = 1
        Me.ExportContactsUltraCombo.DisplayLayout.MaxRowScrollRegions = 1
        Appearance17.BackColor = System.Drawing.SystemColors.Window
        Appearance17.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ExportContactsUltraCombo.DisplayLayout.Override.ActiveCellAppearance = Appearance17
        Appearance18.BackColor = System.Drawing.SystemColors.Highlight
        Appearance18.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.ExportContactsUltraCombo.DisplayLayout.Override.ActiveRowAppearance = Appearance18
        Me.ExportContactsUltraCombo.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.ExportContactsUltraCombo.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance19.BackColor = System.Drawing.SystemColors.Window
        Me.ExportContactsUltraCombo.DisplayLayout.Override.CardAreaAppearance = Appearance19
        Appearance20.BorderColor = System.Drawing.Color.Silver
        Appearance20.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.ExportContactsUltraCombo.DisplayLayout.Override.CellAppearance = Appearance20
        Me.ExportContactsUltraCombo.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.ExportContactsUltraCombo.DisplayLayout.Override.CellPadding = 0
        Appearance21.BackColor = System.Drawing.SystemColors.Control
        Appearance21.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance21.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance21.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance21.BorderColor = System.Drawing.SystemColors.Window
        Me.ExportContactsUltraCombo.DisplayLayout.Override.GroupByRowAppearance = Appearance21
        Appearance22.TextHAlignAsString = "Left"
        Me.ExportContactsUltraCombo.DisplayLayout.Override.HeaderAppearance = Appearance22
        Me.ExportContactsUltraCombo.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.ExportContactsUltraCombo.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance23.BackColor = System.Drawing.SystemColors.Window
        Appearance23.BorderColor = System.Drawing.Color.Silver
        Me.ExportContactsUltraCombo.DisplayLayout.Override.RowAppearance = Appearance23
        Me.ExportContactsUltraCombo.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance24.BackColor = System.Drawing.SystemColors.ControlLight
        Me.ExportContactsUltraCombo.DisplayLayout.Override.TemplateAddRowAppearance = Appearance24
        Me.ExportContactsUltraCombo.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.ExportContactsUltraCombo.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.ExportContactsUltraCombo.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.ExportContactsUltraCombo.DropDownStyle = Infragistics.Win.UltraWinGrid.UltraComboStyle.DropDownList
        Me.ExportContactsUltraCombo.Location = New System.Drawing.Point(350, 55)
        Me.ExportContactsUltraCombo.Name = "ExportContactsUltraCombo"
        Me.ExportContactsUltraCombo.Size = New System.Drawing.Size(428, 22)
        Me.ExportContactsUltraCombo.TabIndex = 41
        '
        'lblNamesSearchsContacts
        '
        Me.lblNamesSearchsContacts.AutoSize = True
        Me.lblNamesSearchsContacts.Location = New System.Drawing.Point(252, 60)
        Me.lblNamesSearchsContacts.Name = "lblNamesSearchsContacts"
        Me.lblNamesSearchsContacts.Size = New System.Drawing.Size(92, 13)
        Me.lblNamesSearchsContacts.TabIndex = 39
        Me.lblNamesSearchsContacts.Text = "Named Searches:"
        '
        'bFilterContacts
        '
        Me.bFilterContacts.Location = New System.Drawing.Point(792, 55)
        Me.bFilterContacts.Name = "bFilterContacts"
        Me.bFilterContacts.Size = New System.Drawing.Size(75, 23)
        Me.bFilterContacts.TabIndex = 37
        Me.bFilterContacts.Text = "Add Filter"
        '
        '_fraFilterInfo_0
        '
        Me._fraFilterInfo_0.BackColor = System.Drawing.Color.Transparent
        Me._fraFilterInfo_0.Controls.Add(Me.ExportContactsLabel)
        Me._fraFilterInfo_0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._fraFilterInfo_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._fraFilterInfo_0.Location = New System.Drawing.Point(13, 83)
        Me._fraFilterInfo_0.Name = "_fraFilterInfo_0"
        Me._fraFilterInfo_0.Padding = New System.Windows.Forms.Padding(0)
        Me._fraFilterInfo_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._fraFilterInfo_0.Size = New System.Drawing.Size(854, 174)
        Me._fraFilterInfo_0.TabIndex = 33
        Me._fraFilterInfo_0.TabStop = False
        Me._fraFilterInfo_0.Text = " Selected Contacts Criteria "
        '
        'ExportContactsLabel
        '
        Me.ExportContactsLabel.BackColor = System.Drawing.Color.Transparent
        Me.ExportContactsLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.ExportContactsLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ExportContactsLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ExportContactsLabel.Location = New System.Drawing.Point(10, 19)
        Me.ExportContactsLabel.Name = "ExportContactsLabel"
        Me.ExportContactsLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ExportContactsLabel.Size = New System.Drawing.Size(832, 145)
        Me.ExportContactsLabel.TabIndex = 4
        '
        'ExportContactsCheckBox
        '
        Me.ExportContactsCheckBox.BackColor = System.Drawing.Color.Transparent
        Me.ExportContactsCheckBox.Checked = True
        Me.ExportContactsCheckBox.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ExportContactsCheckBox.Cursor = System.Windows.Forms.Cursors.Default
        Me.ExportContactsCheckBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ExportContactsCheckBox.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ExportContactsCheckBox.Location = New System.Drawing.Point(21, 55)
        Me.ExportContactsCheckBox.Name = "ExportContactsCheckBox"
        Me.ExportContactsCheckBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ExportContactsCheckBox.Size = New System.Drawing.Size(107, 25)
        Me.ExportContactsCheckBox.TabIndex = 32
        Me.ExportContactsCheckBox.TabStop = False
        Me.ExportContactsCheckBox.Text = "Export Contacts"
        Me.ExportContactsCheckBox.UseVisualStyleBackColor = False
        '
        'ShapeContainer2
        '
        Me.ShapeContainer2.Location = New System.Drawing.Point(3, 3)
        Me.ShapeContainer2.Margin = New System.Windows.Forms.Padding(0)
        Me.ShapeContainer2.Name = "ShapeContainer2"
        Me.ShapeContainer2.Shapes.AddRange(New Microsoft.VisualBasic.PowerPacks.Shape() {Me.LineShape1, Me.Line1})
        Me.ShapeContainer2.Size = New System.Drawing.Size(882, 337)
        Me.ShapeContainer2.TabIndex = 43
        Me.ShapeContainer2.TabStop = False
        '
        'LineShape1
        '
        Me.LineShape1.BorderColor = System.Drawing.SystemColors.WindowText
        Me.LineShape1.Name = "LineShape1"
        Me.LineShape1.Visible = False
        Me.LineShape1.X1 = 10
        Me.LineShape1.X2 = 863
        Me.LineShape1.Y1 = 152
        Me.LineShape1.Y2 = 152
        '
        'Line1
        '
        Me.Line1.BorderColor = System.Drawing.SystemColors.WindowText
        Me.Line1.Name = "Line1"
        Me.Line1.X1 = 10
        Me.Line1.X2 = 863
        Me.Line1.Y1 = 43
        Me.Line1.Y2 = 43
        '
        'tbpCurrNames
        '
        Me.tbpCurrNames.Controls.Add(Me.lblDupsAndBlanks)
        Me.tbpCurrNames.Controls.Add(Me.cmdRemoveSelected)
        Me.tbpCurrNames.Controls.Add(Me.txtCodeInGrid)
        Me.tbpCurrNames.Controls.Add(Me.Label6)
        Me.tbpCurrNames.Controls.Add(Me.lvwResList)
        Me.tbpCurrNames.Controls.Add(Me.cmdExpListToCC)
        Me.tbpCurrNames.Location = New System.Drawing.Point(4, 22)
        Me.tbpCurrNames.Name = "tbpCurrNames"
        Me.tbpCurrNames.Padding = New System.Windows.Forms.Padding(3)
        Me.tbpCurrNames.Size = New System.Drawing.Size(888, 343)
        Me.tbpCurrNames.TabIndex = 1
        Me.tbpCurrNames.Text = "Results Contacts & Associates in this List"
        Me.tbpCurrNames.UseVisualStyleBackColor = True
        '
        'lblDupsAndBlanks
        '
        Me.lblDupsAndBlanks.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblDupsAndBlanks.AutoSize = True
        Me.lblDupsAndBlanks.Location = New System.Drawing.Point(15, 313)
        Me.lblDupsAndBlanks.Name = "lblDupsAndBlanks"
        Me.lblDupsAndBlanks.Size = New System.Drawing.Size(136, 13)
        Me.lblDupsAndBlanks.TabIndex = 182
        Me.lblDupsAndBlanks.Text = "Info about dups and blanks"
        '
        'cmdRemoveSelected
        '
        Me.cmdRemoveSelected.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdRemoveSelected.AutoSize = True
        Me.cmdRemoveSelected.Location = New System.Drawing.Point(539, 304)
        Me.cmdRemoveSelected.Name = "cmdRemoveSelected"
        Me.cmdRemoveSelected.Size = New System.Drawing.Size(329, 31)
        Me.cmdRemoveSelected.TabIndex = 181
        Me.cmdRemoveSelected.Text = "Remove the Selected Record(s) from this List Before Exporting"
        '
        'txtCodeInGrid
        '
        Me.txtCodeInGrid.AcceptsReturn = True
        Me.txtCodeInGrid.BackColor = System.Drawing.SystemColors.Window
        Me.txtCodeInGrid.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtCodeInGrid.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCodeInGrid.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtCodeInGrid.Location = New System.Drawing.Point(18, 6)
        Me.txtCodeInGrid.MaxLength = 0
        Me.txtCodeInGrid.Name = "txtCodeInGrid"
        Me.txtCodeInGrid.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtCodeInGrid.Size = New System.Drawing.Size(277, 20)
        Me.txtCodeInGrid.TabIndex = 180
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(313, 12)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(507, 13)
        Me.Label6.TabIndex = 163
        Me.Label6.Text = "Results Contacts and Associates in the List (Note: blank and duplicate email addr" &
    "esses are NOT exported)"
        '
        'lvwResList
        '
        Me.lvwResList.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvwResList.CausesValidation = False
        Me.lvwResList.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ContactID, Me.AssocID, Me.lcType, Me.lcDisplayName, Me.EMail, Me.icFirst, Me.icLast, Me.icCompany})
        Me.lvwResList.FullRowSelect = True
        Me.lvwResList.GridLines = True
        Me.lvwResList.Location = New System.Drawing.Point(18, 28)
        Me.lvwResList.Name = "lvwResList"
        Me.lvwResList.Size = New System.Drawing.Size(850, 270)
        Me.lvwResList.TabIndex = 162
        Me.lvwResList.UseCompatibleStateImageBehavior = False
        Me.lvwResList.View = System.Windows.Forms.View.Details
        '
        'ContactID
        '
        Me.ContactID.Tag = "111QBI_ListToUpdate"
        Me.ContactID.Text = "Contact ID"
        Me.ContactID.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ContactID.Width = 65
        '
        'AssocID
        '
        Me.AssocID.Text = "Assoc. ID"
        Me.AssocID.Width = 65
        '
        'lcType
        '
        Me.lcType.Tag = "222Code"
        Me.lcType.Text = "Type"
        '
        'lcDisplayName
        '
        Me.lcDisplayName.Tag = "333Description"
        Me.lcDisplayName.Text = "Display Name"
        Me.lcDisplayName.Width = 170
        '
        'EMail
        '
        Me.EMail.Text = "EMail"
        Me.EMail.Width = 120
        '
        'icFirst
        '
        Me.icFirst.Text = "First Name"
        Me.icFirst.Width = 80
        '
        'icLast
        '
        Me.icLast.Text = "Last Name"
        Me.icLast.Width = 90
        '
        'icCompany
        '
        Me.icCompany.Text = "Company"
        Me.icCompany.Width = 195
        '
        'cmdExpListToCC
        '
        Me.cmdExpListToCC.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdExpListToCC.AutoSize = True
        Me.cmdExpListToCC.Location = New System.Drawing.Point(270, 304)
        Me.cmdExpListToCC.Name = "cmdExpListToCC"
        Me.cmdExpListToCC.Size = New System.Drawing.Size(261, 31)
        Me.cmdExpListToCC.TabIndex = 45
        Me.cmdExpListToCC.Text = "Export/Replace this List in Constant Contact "
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.txtCode)
        Me.GroupBox1.Controls.Add(Me.dtmUpdatedOn)
        Me.GroupBox1.Controls.Add(Me.dtmAddedOn)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.cboList)
        Me.GroupBox1.Controls.Add(Me.txtUpdatedBy)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.txtAddedBy)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.cmdEdit)
        Me.GroupBox1.Controls.Add(Me.cmdSave)
        Me.GroupBox1.Controls.Add(Me.txtList)
        Me.GroupBox1.Controls.Add(Me.txtDescription)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Location = New System.Drawing.Point(24, 6)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(892, 101)
        Me.GroupBox1.TabIndex = 177
        Me.GroupBox1.TabStop = False
        '
        'txtCode
        '
        Me.txtCode.AcceptsReturn = True
        Me.txtCode.BackColor = System.Drawing.SystemColors.Window
        Me.txtCode.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCode.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtCode.Location = New System.Drawing.Point(6, 39)
        Me.txtCode.MaxLength = 0
        Me.txtCode.Name = "txtCode"
        Me.txtCode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtCode.Size = New System.Drawing.Size(58, 20)
        Me.txtCode.TabIndex = 179
        '
        'dtmUpdatedOn
        '
        Me.dtmUpdatedOn.Enabled = False
        Me.dtmUpdatedOn.HourFormat = VBP_Controls.ctlDateBox.HourFormatType.Format24Hour
        Me.dtmUpdatedOn.Location = New System.Drawing.Point(783, 38)
        Me.dtmUpdatedOn.MinuteChange = 0
        Me.dtmUpdatedOn.MouseIcon = System.Windows.Forms.Cursors.IBeam
        Me.dtmUpdatedOn.Name = "dtmUpdatedOn"
        Me.dtmUpdatedOn.SelLength = 0
        Me.dtmUpdatedOn.SelStart = 0
        Me.dtmUpdatedOn.SelText = ""
        Me.dtmUpdatedOn.ShowCentury = True
        Me.dtmUpdatedOn.ShowDateDrop = True
        Me.dtmUpdatedOn.ShowSpinner = True
        Me.dtmUpdatedOn.ShowTime = False
        Me.dtmUpdatedOn.Size = New System.Drawing.Size(97, 20)
        Me.dtmUpdatedOn.TabIndex = 178
        Me.dtmUpdatedOn.ToolTip = ""
        Me.dtmUpdatedOn.UseAMPM = False
        Me.dtmUpdatedOn.Value = New Date(CType(0, Long))
        '
        'dtmAddedOn
        '
        Me.dtmAddedOn.Enabled = False
        Me.dtmAddedOn.HourFormat = VBP_Controls.ctlDateBox.HourFormatType.Format24Hour
        Me.dtmAddedOn.Location = New System.Drawing.Point(783, 12)
        Me.dtmAddedOn.MinuteChange = 0
        Me.dtmAddedOn.MouseIcon = System.Windows.Forms.Cursors.IBeam
        Me.dtmAddedOn.Name = "dtmAddedOn"
        Me.dtmAddedOn.SelLength = 0
        Me.dtmAddedOn.SelStart = 0
        Me.dtmAddedOn.SelText = ""
        Me.dtmAddedOn.ShowCentury = True
        Me.dtmAddedOn.ShowDateDrop = True
        Me.dtmAddedOn.ShowSpinner = True
        Me.dtmAddedOn.ShowTime = False
        Me.dtmAddedOn.Size = New System.Drawing.Size(97, 20)
        Me.dtmAddedOn.TabIndex = 177
        Me.dtmAddedOn.ToolTip = ""
        Me.dtmAddedOn.UseAMPM = False
        Me.dtmAddedOn.Value = New Date(CType(0, Long))
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(713, 42)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(65, 13)
        Me.Label7.TabIndex = 49
        Me.Label7.Text = "Updated On"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboList
        '
        Appearance25.BackColor = System.Drawing.Color.White
        Me.cboList.Appearance = Appearance25
        Me.cboList.CheckedListSettings.CheckStateMember = ""
        Me.cboList.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.cboList.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Me.cboList.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.cboList.DisplayLayout.MaxColScrollRegions = 1
        Me.cboList.DisplayLayout.MaxRowScrollRegions = 1
        Me.cboList.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.cboList.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.cboList.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect
        Me.cboList.DisplayLayout.Override.CellPadding = 0
        Me.cboList.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortSingle
        Me.cboList.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.Standard
        Me.cboList.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Me.cboList.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.cboList.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.cboList.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.cboList.DropDownStyle = Infragistics.Win.UltraWinGrid.UltraComboStyle.DropDownList
        Me.cboList.Location = New System.Drawing.Point(67, 13)
        Me.cboList.MaxLength = 15
        Me.cboList.Name = "cboList"
        Me.cboList.Size = New System.Drawing.Size(464, 22)
        Me.cboList.TabIndex = 176
        '
        'txtUpdatedBy
        '
        Me.txtUpdatedBy.AcceptsReturn = True
        Me.txtUpdatedBy.BackColor = System.Drawing.SystemColors.Window
        Me.txtUpdatedBy.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtUpdatedBy.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtUpdatedBy.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtUpdatedBy.Location = New System.Drawing.Point(612, 38)
        Me.txtUpdatedBy.MaxLength = 0
        Me.txtUpdatedBy.Name = "txtUpdatedBy"
        Me.txtUpdatedBy.ReadOnly = True
        Me.txtUpdatedBy.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtUpdatedBy.Size = New System.Drawing.Size(95, 20)
        Me.txtUpdatedBy.TabIndex = 48
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(544, 41)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(62, 13)
        Me.Label8.TabIndex = 47
        Me.Label8.Text = "Updated by"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(723, 18)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(55, 13)
        Me.Label3.TabIndex = 45
        Me.Label3.Text = "Added On"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtAddedBy
        '
        Me.txtAddedBy.AcceptsReturn = True
        Me.txtAddedBy.BackColor = System.Drawing.SystemColors.Window
        Me.txtAddedBy.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtAddedBy.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAddedBy.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtAddedBy.Location = New System.Drawing.Point(612, 13)
        Me.txtAddedBy.MaxLength = 0
        Me.txtAddedBy.Name = "txtAddedBy"
        Me.txtAddedBy.ReadOnly = True
        Me.txtAddedBy.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtAddedBy.Size = New System.Drawing.Size(95, 20)
        Me.txtAddedBy.TabIndex = 44
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(554, 17)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(52, 13)
        Me.Label2.TabIndex = 43
        Me.Label2.Text = "Added by"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmdEdit
        '
        Me.cmdEdit.Location = New System.Drawing.Point(821, 69)
        Me.cmdEdit.Name = "cmdEdit"
        Me.cmdEdit.Size = New System.Drawing.Size(59, 23)
        Me.cmdEdit.TabIndex = 42
        Me.cmdEdit.Text = "Edit"
        Me.cmdEdit.Visible = False
        '
        'cmdSave
        '
        Me.cmdSave.Location = New System.Drawing.Point(746, 69)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(59, 23)
        Me.cmdSave.TabIndex = 38
        Me.cmdSave.Text = "Save"
        Me.cmdSave.Visible = False
        '
        'txtList
        '
        Me.txtList.AcceptsReturn = True
        Me.txtList.BackColor = System.Drawing.SystemColors.Window
        Me.txtList.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtList.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtList.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtList.Location = New System.Drawing.Point(67, 38)
        Me.txtList.MaxLength = 0
        Me.txtList.Name = "txtList"
        Me.txtList.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtList.Size = New System.Drawing.Size(464, 20)
        Me.txtList.TabIndex = 4
        Me.txtList.Visible = False
        '
        'txtDescription
        '
        Me.txtDescription.AcceptsReturn = True
        Me.txtDescription.BackColor = System.Drawing.SystemColors.Window
        Me.txtDescription.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtDescription.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDescription.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDescription.Location = New System.Drawing.Point(67, 60)
        Me.txtDescription.MaxLength = 0
        Me.txtDescription.Multiline = True
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtDescription.Size = New System.Drawing.Size(639, 32)
        Me.txtDescription.TabIndex = 3
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(1, 63)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(60, 13)
        Me.Label5.TabIndex = 2
        Me.Label5.Text = "Description"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(9, 17)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(54, 13)
        Me.Label4.TabIndex = 1
        Me.Label4.Text = "List Name"
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.cmdAllSelect)
        Me.TabPage2.Controls.Add(Me.cmdAllUnselect)
        Me.TabPage2.Controls.Add(Me.cmdMassUpdate)
        Me.TabPage2.Controls.Add(Me.Label18)
        Me.TabPage2.Controls.Add(Me.lvwLists)
        Me.TabPage2.Controls.Add(Me.lblUrl)
        Me.TabPage2.Controls.Add(Me.lvwURLs)
        Me.TabPage2.Controls.Add(Me.cmdEditGuy)
        Me.TabPage2.Controls.Add(Me.lvwEvent)
        Me.TabPage2.Controls.Add(Me.txtECDate)
        Me.TabPage2.Controls.Add(Me.Label17)
        Me.TabPage2.Controls.Add(Me.txtECClicked)
        Me.TabPage2.Controls.Add(Me.Label16)
        Me.TabPage2.Controls.Add(Me.cboCampaign)
        Me.TabPage2.Controls.Add(Me.Label9)
        Me.TabPage2.Controls.Add(Me.txtECBounced)
        Me.TabPage2.Controls.Add(Me.Label15)
        Me.TabPage2.Controls.Add(Me.txtECOptOut)
        Me.TabPage2.Controls.Add(Me.Label14)
        Me.TabPage2.Controls.Add(Me.txtECForwarded)
        Me.TabPage2.Controls.Add(Me.Label13)
        Me.TabPage2.Controls.Add(Me.txtECOpened)
        Me.TabPage2.Controls.Add(Me.Label12)
        Me.TabPage2.Controls.Add(Me.txtECSent)
        Me.TabPage2.Controls.Add(Me.Label11)
        Me.TabPage2.Controls.Add(Me.cboEvent)
        Me.TabPage2.Controls.Add(Me.Label10)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(929, 503)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "EMail Campaign Info"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'cmdAllSelect
        '
        Me.cmdAllSelect.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdAllSelect.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAllSelect.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdAllSelect.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAllSelect.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdAllSelect.Location = New System.Drawing.Point(14, 468)
        Me.cmdAllSelect.Name = "cmdAllSelect"
        Me.cmdAllSelect.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdAllSelect.Size = New System.Drawing.Size(76, 21)
        Me.cmdAllSelect.TabIndex = 210
        Me.cmdAllSelect.Text = "&Select All"
        Me.cmdAllSelect.UseVisualStyleBackColor = True
        '
        'cmdAllUnselect
        '
        Me.cmdAllUnselect.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdAllUnselect.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAllUnselect.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdAllUnselect.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAllUnselect.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdAllUnselect.Location = New System.Drawing.Point(96, 468)
        Me.cmdAllUnselect.Name = "cmdAllUnselect"
        Me.cmdAllUnselect.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdAllUnselect.Size = New System.Drawing.Size(76, 21)
        Me.cmdAllUnselect.TabIndex = 209
        Me.cmdAllUnselect.Text = "&Unselect All"
        Me.cmdAllUnselect.UseVisualStyleBackColor = True
        '
        'cmdMassUpdate
        '
        Me.cmdMassUpdate.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdMassUpdate.Location = New System.Drawing.Point(634, 469)
        Me.cmdMassUpdate.Name = "cmdMassUpdate"
        Me.cmdMassUpdate.Size = New System.Drawing.Size(186, 23)
        Me.cmdMassUpdate.TabIndex = 208
        Me.cmdMassUpdate.Text = "Mass Update Selected Records"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(640, 6)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(54, 13)
        Me.Label18.TabIndex = 207
        Me.Label18.Text = "Lists used"
        '
        'lvwLists
        '
        Me.lvwLists.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvwLists.CausesValidation = False
        Me.lvwLists.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader2})
        Me.lvwLists.FullRowSelect = True
        Me.lvwLists.GridLines = True
        Me.lvwLists.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lvwLists.Location = New System.Drawing.Point(643, 22)
        Me.lvwLists.MultiSelect = False
        Me.lvwLists.Name = "lvwLists"
        Me.lvwLists.Size = New System.Drawing.Size(273, 75)
        Me.lvwLists.TabIndex = 206
        Me.lvwLists.UseCompatibleStateImageBehavior = False
        Me.lvwLists.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Tag = "111QBI_ListToUpdate"
        Me.ColumnHeader2.Text = "List"
        Me.ColumnHeader2.Width = 220
        '
        'lblUrl
        '
        Me.lblUrl.AutoSize = True
        Me.lblUrl.Location = New System.Drawing.Point(275, 104)
        Me.lblUrl.Name = "lblUrl"
        Me.lblUrl.Size = New System.Drawing.Size(39, 13)
        Me.lblUrl.TabIndex = 205
        Me.lblUrl.Text = "URL's:"
        '
        'lvwURLs
        '
        Me.lvwURLs.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvwURLs.CausesValidation = False
        Me.lvwURLs.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.urNo, Me.urUrl})
        Me.lvwURLs.FullRowSelect = True
        Me.lvwURLs.GridLines = True
        Me.lvwURLs.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lvwURLs.Location = New System.Drawing.Point(320, 104)
        Me.lvwURLs.MultiSelect = False
        Me.lvwURLs.Name = "lvwURLs"
        Me.lvwURLs.Size = New System.Drawing.Size(597, 55)
        Me.lvwURLs.TabIndex = 204
        Me.lvwURLs.UseCompatibleStateImageBehavior = False
        Me.lvwURLs.View = System.Windows.Forms.View.Details
        '
        'urNo
        '
        Me.urNo.Text = "URL #"
        Me.urNo.Width = 35
        '
        'urUrl
        '
        Me.urUrl.Tag = "111QBI_ListToUpdate"
        Me.urUrl.Text = "URL"
        Me.urUrl.Width = 540
        '
        'cmdEditGuy
        '
        Me.cmdEditGuy.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdEditGuy.Location = New System.Drawing.Point(320, 468)
        Me.cmdEditGuy.Name = "cmdEditGuy"
        Me.cmdEditGuy.Size = New System.Drawing.Size(265, 23)
        Me.cmdEditGuy.TabIndex = 203
        Me.cmdEditGuy.Text = "Edit Highlighted Contact or Associate Record"
        '
        'lvwEvent
        '
        Me.lvwEvent.AllowColumnReorder = True
        Me.lvwEvent.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvwEvent.CausesValidation = False
        Me.lvwEvent.CheckBoxes = True
        Me.lvwEvent.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.SVContactID, Me.SVAssocID, Me.SVType, Me.SVDisplayName, Me.SVEMail, Me.SVFirstName, Me.SVLastName, Me.SVCompany, Me.SVUrlNo, Me.SVID, Me.SVResState, Me.SVResTerritory})
        Me.lvwEvent.FullRowSelect = True
        Me.lvwEvent.GridLines = True
        Me.lvwEvent.Location = New System.Drawing.Point(6, 175)
        Me.lvwEvent.MultiSelect = False
        Me.lvwEvent.Name = "lvwEvent"
        Me.lvwEvent.Size = New System.Drawing.Size(910, 288)
        Me.lvwEvent.TabIndex = 202
        Me.lvwEvent.UseCompatibleStateImageBehavior = False
        Me.lvwEvent.View = System.Windows.Forms.View.Details
        '
        'SVContactID
        '
        Me.SVContactID.Tag = "111QBI_ListToUpdate"
        Me.SVContactID.Text = "Contact ID"
        Me.SVContactID.Width = 85
        '
        'SVAssocID
        '
        Me.SVAssocID.Text = "Assoc. ID"
        '
        'SVType
        '
        Me.SVType.Tag = "222Code"
        Me.SVType.Text = "Type"
        '
        'SVDisplayName
        '
        Me.SVDisplayName.Tag = "333Description"
        Me.SVDisplayName.Text = "Display Name"
        Me.SVDisplayName.Width = 170
        '
        'SVEMail
        '
        Me.SVEMail.Text = "EMail"
        Me.SVEMail.Width = 120
        '
        'SVFirstName
        '
        Me.SVFirstName.Text = "First Name"
        Me.SVFirstName.Width = 80
        '
        'SVLastName
        '
        Me.SVLastName.Text = "Last Name"
        Me.SVLastName.Width = 90
        '
        'SVCompany
        '
        Me.SVCompany.Text = "Company"
        Me.SVCompany.Width = 140
        '
        'SVUrlNo
        '
        Me.SVUrlNo.Text = "URL No."
        Me.SVUrlNo.Width = 110
        '
        'SVID
        '
        Me.SVID.Text = "CCID"
        Me.SVID.Width = 0
        '
        'SVResState
        '
        Me.SVResState.Text = "St"
        Me.SVResState.Width = 30
        '
        'SVResTerritory
        '
        Me.SVResTerritory.Text = "Territory"
        Me.SVResTerritory.Width = 70
        '
        'txtECDate
        '
        Me.txtECDate.AcceptsReturn = True
        Me.txtECDate.BackColor = System.Drawing.SystemColors.Window
        Me.txtECDate.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtECDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtECDate.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtECDate.Location = New System.Drawing.Point(238, 63)
        Me.txtECDate.MaxLength = 15
        Me.txtECDate.Name = "txtECDate"
        Me.txtECDate.ReadOnly = True
        Me.txtECDate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtECDate.Size = New System.Drawing.Size(117, 20)
        Me.txtECDate.TabIndex = 201
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(186, 66)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(46, 13)
        Me.Label17.TabIndex = 200
        Me.Label17.Text = "Sent On"
        '
        'txtECClicked
        '
        Me.txtECClicked.AcceptsReturn = True
        Me.txtECClicked.BackColor = System.Drawing.SystemColors.Window
        Me.txtECClicked.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtECClicked.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtECClicked.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtECClicked.Location = New System.Drawing.Point(454, 74)
        Me.txtECClicked.MaxLength = 15
        Me.txtECClicked.Name = "txtECClicked"
        Me.txtECClicked.ReadOnly = True
        Me.txtECClicked.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtECClicked.Size = New System.Drawing.Size(53, 20)
        Me.txtECClicked.TabIndex = 199
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(408, 77)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(42, 13)
        Me.Label16.TabIndex = 198
        Me.Label16.Text = "Clicked"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboCampaign
        '
        Appearance26.BackColor = System.Drawing.Color.White
        Me.cboCampaign.Appearance = Appearance26
        Me.cboCampaign.CheckedListSettings.CheckStateMember = ""
        Me.cboCampaign.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.cboCampaign.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Me.cboCampaign.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.cboCampaign.DisplayLayout.MaxColScrollRegions = 1
        Me.cboCampaign.DisplayLayout.MaxRowScrollRegions = 1
        Me.cboCampaign.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.cboCampaign.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.cboCampaign.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect
        Me.cboCampaign.DisplayLayout.Override.CellPadding = 0
        Me.cboCampaign.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortSingle
        Me.cboCampaign.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.Standard
        Me.cboCampaign.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Me.cboCampaign.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.cboCampaign.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.cboCampaign.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.cboCampaign.DropDownStyle = Infragistics.Win.UltraWinGrid.UltraComboStyle.DropDownList
        Me.cboCampaign.Location = New System.Drawing.Point(109, 22)
        Me.cboCampaign.MaxLength = 15
        Me.cboCampaign.Name = "cboCampaign"
        Me.cboCampaign.Size = New System.Drawing.Size(246, 22)
        Me.cboCampaign.TabIndex = 0
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.SystemColors.Control
        Me.Label9.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label9.Location = New System.Drawing.Point(11, 22)
        Me.Label9.Name = "Label9"
        Me.Label9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label9.Size = New System.Drawing.Size(92, 21)
        Me.Label9.TabIndex = 195
        Me.Label9.Text = "EMail Campaign "
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtECBounced
        '
        Me.txtECBounced.AcceptsReturn = True
        Me.txtECBounced.BackColor = System.Drawing.SystemColors.Window
        Me.txtECBounced.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtECBounced.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtECBounced.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtECBounced.Location = New System.Drawing.Point(573, 77)
        Me.txtECBounced.MaxLength = 15
        Me.txtECBounced.Name = "txtECBounced"
        Me.txtECBounced.ReadOnly = True
        Me.txtECBounced.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtECBounced.Size = New System.Drawing.Size(53, 20)
        Me.txtECBounced.TabIndex = 194
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(519, 80)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(50, 13)
        Me.Label15.TabIndex = 193
        Me.Label15.Text = "Bounced"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtECOptOut
        '
        Me.txtECOptOut.AcceptsReturn = True
        Me.txtECOptOut.BackColor = System.Drawing.SystemColors.Window
        Me.txtECOptOut.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtECOptOut.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtECOptOut.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtECOptOut.Location = New System.Drawing.Point(573, 48)
        Me.txtECOptOut.MaxLength = 15
        Me.txtECOptOut.Name = "txtECOptOut"
        Me.txtECOptOut.ReadOnly = True
        Me.txtECOptOut.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtECOptOut.Size = New System.Drawing.Size(53, 20)
        Me.txtECOptOut.TabIndex = 192
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(515, 51)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(54, 13)
        Me.Label14.TabIndex = 191
        Me.Label14.Text = "Opted out"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtECForwarded
        '
        Me.txtECForwarded.AcceptsReturn = True
        Me.txtECForwarded.BackColor = System.Drawing.SystemColors.Window
        Me.txtECForwarded.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtECForwarded.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtECForwarded.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtECForwarded.Location = New System.Drawing.Point(454, 48)
        Me.txtECForwarded.MaxLength = 15
        Me.txtECForwarded.Name = "txtECForwarded"
        Me.txtECForwarded.ReadOnly = True
        Me.txtECForwarded.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtECForwarded.Size = New System.Drawing.Size(53, 20)
        Me.txtECForwarded.TabIndex = 190
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(380, 25)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(70, 13)
        Me.Label13.TabIndex = 189
        Me.Label13.Text = "Records sent"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtECOpened
        '
        Me.txtECOpened.AcceptsReturn = True
        Me.txtECOpened.BackColor = System.Drawing.SystemColors.Window
        Me.txtECOpened.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtECOpened.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtECOpened.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtECOpened.Location = New System.Drawing.Point(573, 22)
        Me.txtECOpened.MaxLength = 15
        Me.txtECOpened.Name = "txtECOpened"
        Me.txtECOpened.ReadOnly = True
        Me.txtECOpened.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtECOpened.Size = New System.Drawing.Size(53, 20)
        Me.txtECOpened.TabIndex = 188
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(524, 25)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(45, 13)
        Me.Label12.TabIndex = 187
        Me.Label12.Text = "Opened"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtECSent
        '
        Me.txtECSent.AcceptsReturn = True
        Me.txtECSent.BackColor = System.Drawing.SystemColors.Window
        Me.txtECSent.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtECSent.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtECSent.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtECSent.Location = New System.Drawing.Point(454, 22)
        Me.txtECSent.MaxLength = 15
        Me.txtECSent.Name = "txtECSent"
        Me.txtECSent.ReadOnly = True
        Me.txtECSent.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtECSent.Size = New System.Drawing.Size(53, 20)
        Me.txtECSent.TabIndex = 186
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(393, 51)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(57, 13)
        Me.Label11.TabIndex = 185
        Me.Label11.Text = "Forwarded"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboEvent
        '
        Me.cboEvent.BackColor = System.Drawing.SystemColors.Window
        Me.cboEvent.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboEvent.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboEvent.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboEvent.Items.AddRange(New Object() {"Sent", "Opted out", "Bounced", "Opened", "Clicked", "Forwarded"})
        Me.cboEvent.Location = New System.Drawing.Point(171, 104)
        Me.cboEvent.Name = "cboEvent"
        Me.cboEvent.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboEvent.Size = New System.Drawing.Size(98, 21)
        Me.cboEvent.TabIndex = 184
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(18, 107)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(147, 13)
        Me.Label10.TabIndex = 183
        Me.Label10.Text = "Information To Display Below:"
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.Label20)
        Me.TabPage3.Controls.Add(Me.lvwCEClicks)
        Me.TabPage3.Controls.Add(Me.txtCEResultsID)
        Me.TabPage3.Controls.Add(Me.Label19)
        Me.TabPage3.Controls.Add(Me.lvwCECampEvents)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(929, 503)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Contact Event Information"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(364, 313)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(224, 13)
        Me.Label20.TabIndex = 209
        Me.Label20.Text = "Clicks for the EMail Campaign selected Above"
        '
        'lvwCEClicks
        '
        Me.lvwCEClicks.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvwCEClicks.CausesValidation = False
        Me.lvwCEClicks.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.urlName, Me.urlClicks})
        Me.lvwCEClicks.FullRowSelect = True
        Me.lvwCEClicks.GridLines = True
        Me.lvwCEClicks.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lvwCEClicks.Location = New System.Drawing.Point(103, 337)
        Me.lvwCEClicks.MultiSelect = False
        Me.lvwCEClicks.Name = "lvwCEClicks"
        Me.lvwCEClicks.Size = New System.Drawing.Size(746, 151)
        Me.lvwCEClicks.TabIndex = 208
        Me.lvwCEClicks.UseCompatibleStateImageBehavior = False
        Me.lvwCEClicks.View = System.Windows.Forms.View.Details
        '
        'urlName
        '
        Me.urlName.Tag = "111QBI_ListToUpdate"
        Me.urlName.Text = "URL"
        Me.urlName.Width = 692
        '
        'urlClicks
        '
        Me.urlClicks.Text = "Clicks"
        Me.urlClicks.Width = 49
        '
        'txtCEResultsID
        '
        Me.txtCEResultsID.AcceptsReturn = True
        Me.txtCEResultsID.BackColor = System.Drawing.SystemColors.Window
        Me.txtCEResultsID.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtCEResultsID.CausesValidation = False
        Me.txtCEResultsID.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtCEResultsID.Enabled = False
        Me.txtCEResultsID.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCEResultsID.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtCEResultsID.Location = New System.Drawing.Point(196, 13)
        Me.txtCEResultsID.MaxLength = 15
        Me.txtCEResultsID.Name = "txtCEResultsID"
        Me.txtCEResultsID.ReadOnly = True
        Me.txtCEResultsID.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtCEResultsID.Size = New System.Drawing.Size(100, 13)
        Me.txtCEResultsID.TabIndex = 207
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(23, 13)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(167, 13)
        Me.Label19.TabIndex = 206
        Me.Label19.Text = "Constant Contact Events for ID #:"
        '
        'lvwCECampEvents
        '
        Me.lvwCECampEvents.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvwCECampEvents.CausesValidation = False
        Me.lvwCECampEvents.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader3, Me.ColumnHeader4, Me.ColumnHeader5, Me.ColumnHeader6, Me.ColumnHeader7})
        Me.lvwCECampEvents.FullRowSelect = True
        Me.lvwCECampEvents.GridLines = True
        Me.lvwCECampEvents.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lvwCECampEvents.Location = New System.Drawing.Point(26, 37)
        Me.lvwCECampEvents.MultiSelect = False
        Me.lvwCECampEvents.Name = "lvwCECampEvents"
        Me.lvwCECampEvents.Size = New System.Drawing.Size(886, 267)
        Me.lvwCECampEvents.TabIndex = 205
        Me.lvwCECampEvents.UseCompatibleStateImageBehavior = False
        Me.lvwCECampEvents.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Campaign Name"
        Me.ColumnHeader1.Width = 345
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Tag = "111QBI_ListToUpdate"
        Me.ColumnHeader3.Text = "Opens"
        Me.ColumnHeader3.Width = 47
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "Clicks"
        Me.ColumnHeader4.Width = 47
        '
        'ColumnHeader5
        '
        Me.ColumnHeader5.Text = "Forwards"
        Me.ColumnHeader5.Width = 57
        '
        'ColumnHeader6
        '
        Me.ColumnHeader6.Text = "Opt Out Reason"
        Me.ColumnHeader6.Width = 183
        '
        'ColumnHeader7
        '
        Me.ColumnHeader7.Text = "Bounce Reason"
        Me.ColumnHeader7.Width = 202
        '
        'cmdExit
        '
        Me.cmdExit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdExit.Location = New System.Drawing.Point(857, 539)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(75, 23)
        Me.cmdExit.TabIndex = 16
        Me.cmdExit.Text = "Cancel"
        '
        'txtStatus
        '
        Me.txtStatus.AcceptsReturn = True
        Me.txtStatus.BackColor = System.Drawing.SystemColors.Window
        Me.txtStatus.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtStatus.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtStatus.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtStatus.Location = New System.Drawing.Point(214, 538)
        Me.txtStatus.MaxLength = 15
        Me.txtStatus.Name = "txtStatus"
        Me.txtStatus.ReadOnly = True
        Me.txtStatus.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtStatus.Size = New System.Drawing.Size(411, 22)
        Me.txtStatus.TabIndex = 191
        Me.txtStatus.Visible = False
        '
        'ConstantContactForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(961, 565)
        Me.Controls.Add(Me.txtStatus)
        Me.Controls.Add(Me.cmdExit)
        Me.Controls.Add(Me.tbcTopLevel)
        Me.Name = "ConstantContactForm"
        Me.Text = "Constant Contact Integration"
        Me.tbcTopLevel.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.tbcListMgmt.ResumeLayout(False)
        Me.tbpAddNames.ResumeLayout(False)
        Me.tbpAddNames.PerformLayout()
        CType(Me.ExportAssociatesUltraCombo, System.ComponentModel.ISupportInitialize).EndInit()
        Me._fraFilterInfo_1.ResumeLayout(False)
        CType(Me.ExportContactsUltraCombo, System.ComponentModel.ISupportInitialize).EndInit()
        Me._fraFilterInfo_0.ResumeLayout(False)
        Me.tbpCurrNames.ResumeLayout(False)
        Me.tbpCurrNames.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.cboList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        CType(Me.cboCampaign, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
