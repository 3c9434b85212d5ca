Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OutlookForm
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
	Public WithEvents cboOutlookDB As System.Windows.Forms.ComboBox
	Public WithEvents lblProcess As System.Windows.Forms.Label
	Public WithEvents fraProcess As System.Windows.Forms.Panel
	Public WithEvents cmdProcess As System.Windows.Forms.Button
	Public WithEvents cmdExit As System.Windows.Forms.Button
	Public WithEvents bFilterActivities As System.Windows.Forms.Button
	Public WithEvents bFilterAssociates As System.Windows.Forms.Button
	Public WithEvents bFilterContacts As System.Windows.Forms.Button
	Public WithEvents ExportActivitesLabel As System.Windows.Forms.Label
	Public WithEvents _fraFilterInfo_2 As System.Windows.Forms.GroupBox
  Public WithEvents ExportActivitiesCheckBox As System.Windows.Forms.CheckBox
  Public WithEvents ExportAssociatesLabel As System.Windows.Forms.Label
  Public WithEvents _fraFilterInfo_1 As System.Windows.Forms.GroupBox
  Public WithEvents ExportAssociatesCheckBox As System.Windows.Forms.CheckBox
  Public WithEvents ExportContactsLabel As System.Windows.Forms.Label
  Public WithEvents _fraFilterInfo_0 As System.Windows.Forms.GroupBox
  Public WithEvents ExportContactsCheckBox As System.Windows.Forms.CheckBox
  Public WithEvents Label1 As System.Windows.Forms.Label
  Public WithEvents Line3 As PowerPacks.LineShape
  Public WithEvents Line2 As PowerPacks.LineShape
  Public WithEvents Line1 As PowerPacks.LineShape
  Public WithEvents _LblInstructions_1 As System.Windows.Forms.Label
  Public WithEvents LblInstructions As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
  'NOTE: The following procedure is required by the Windows Form Designer
  'It can be modified using the Windows Form Designer.
  'Do not modify it using the code editor.
  Public WithEvents chkExport As Microsoft.VisualBasic.Compatibility.VB6.CheckBoxArray
  Public WithEvents fraFilterInfo As Microsoft.VisualBasic.Compatibility.VB6.GroupBoxArray
  Public WithEvents lblSelectionCriteria As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
  Public WithEvents ShapeContainer1 As PowerPacks.ShapeContainer
  <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
    Me.components = New System.ComponentModel.Container()
    Dim Appearance81 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance82 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance84 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance85 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance87 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance83 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance86 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance88 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance89 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance93 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance90 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance91 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance164 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance128 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance129 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance130 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance132 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance135 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance131 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance133 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance134 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance162 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance159 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance160 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance136 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance161 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance163 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance165 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance138 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance137 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance139 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance140 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance166 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance167 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance168 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance169 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
    Me.ShapeContainer1 = New Microsoft.VisualBasic.PowerPacks.ShapeContainer()
    Me.Line3 = New Microsoft.VisualBasic.PowerPacks.LineShape()
    Me.Line2 = New Microsoft.VisualBasic.PowerPacks.LineShape()
    Me.Line1 = New Microsoft.VisualBasic.PowerPacks.LineShape()
    Me.cboOutlookDB = New System.Windows.Forms.ComboBox()
    Me.fraProcess = New System.Windows.Forms.Panel()
    Me.lblProcess = New System.Windows.Forms.Label()
    Me.cmdProcess = New System.Windows.Forms.Button()
    Me.cmdExit = New System.Windows.Forms.Button()
    Me.bFilterActivities = New System.Windows.Forms.Button()
    Me.bFilterAssociates = New System.Windows.Forms.Button()
    Me.bFilterContacts = New System.Windows.Forms.Button()
    Me._fraFilterInfo_2 = New System.Windows.Forms.GroupBox()
    Me.ExportActivitesLabel = New System.Windows.Forms.Label()
    Me.ExportActivitiesUltraCombo = New Infragistics.Win.UltraWinGrid.UltraCombo()
    Me.ExportActivitiesCheckBox = New System.Windows.Forms.CheckBox()
    Me._fraFilterInfo_1 = New System.Windows.Forms.GroupBox()
    Me.ExportAssociatesLabel = New System.Windows.Forms.Label()
    Me.ExportAssociatesUltraCombo = New Infragistics.Win.UltraWinGrid.UltraCombo()
    Me.ExportAssociatesCheckBox = New System.Windows.Forms.CheckBox()
    Me._fraFilterInfo_0 = New System.Windows.Forms.GroupBox()
    Me.ExportContactsLabel = New System.Windows.Forms.Label()
    Me.ExportContactsCheckBox = New System.Windows.Forms.CheckBox()
    Me.Label1 = New System.Windows.Forms.Label()
    Me._LblInstructions_1 = New System.Windows.Forms.Label()
    Me.LblInstructions = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
    Me.chkExport = New Microsoft.VisualBasic.Compatibility.VB6.CheckBoxArray(Me.components)
    Me.fraFilterInfo = New Microsoft.VisualBasic.Compatibility.VB6.GroupBoxArray(Me.components)
    Me.lblSelectionCriteria = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
    Me.lblNamesSearchsContacts = New System.Windows.Forms.Label()
    Me.Label2 = New System.Windows.Forms.Label()
    Me.Label3 = New System.Windows.Forms.Label()
    Me.ExportContactsUltraCombo = New Infragistics.Win.UltraWinGrid.UltraCombo()
    Me.fraProcess.SuspendLayout()
    Me._fraFilterInfo_2.SuspendLayout()
    CType(Me.ExportActivitiesUltraCombo, System.ComponentModel.ISupportInitialize).BeginInit()
    Me._fraFilterInfo_1.SuspendLayout()
    CType(Me.ExportAssociatesUltraCombo, System.ComponentModel.ISupportInitialize).BeginInit()
    Me._fraFilterInfo_0.SuspendLayout()
    CType(Me.LblInstructions, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.chkExport, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.fraFilterInfo, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.lblSelectionCriteria, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.ExportContactsUltraCombo, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'ShapeContainer1
    '
    Me.ShapeContainer1.Location = New System.Drawing.Point(0, 0)
    Me.ShapeContainer1.Margin = New System.Windows.Forms.Padding(0)
    Me.ShapeContainer1.Name = "ShapeContainer1"
    Me.ShapeContainer1.Shapes.AddRange(New Microsoft.VisualBasic.PowerPacks.Shape() {Me.Line3, Me.Line2, Me.Line1})
    Me.ShapeContainer1.Size = New System.Drawing.Size(713, 496)
    Me.ShapeContainer1.TabIndex = 24
    Me.ShapeContainer1.TabStop = False
    '
    'Line3
    '
    Me.Line3.BorderColor = System.Drawing.SystemColors.WindowText
    Me.Line3.Name = "Line3"
    Me.Line3.X1 = 17
    Me.Line3.X2 = 701
    Me.Line3.Y1 = 307
    Me.Line3.Y2 = 307
    '
    'Line2
    '
    Me.Line2.BorderColor = System.Drawing.SystemColors.WindowText
    Me.Line2.Name = "Line2"
    Me.Line2.X1 = 16
    Me.Line2.X2 = 700
    Me.Line2.Y1 = 190
    Me.Line2.Y2 = 190
    '
    'Line1
    '
    Me.Line1.BorderColor = System.Drawing.SystemColors.WindowText
    Me.Line1.Name = "Line1"
    Me.Line1.X1 = 16
    Me.Line1.X2 = 700
    Me.Line1.Y1 = 75
    Me.Line1.Y2 = 75
    '
    'cboOutlookDB
    '
    Me.cboOutlookDB.BackColor = System.Drawing.SystemColors.Window
    Me.cboOutlookDB.Cursor = System.Windows.Forms.Cursors.Default
    Me.cboOutlookDB.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.cboOutlookDB.ForeColor = System.Drawing.SystemColors.WindowText
    Me.cboOutlookDB.Location = New System.Drawing.Point(121, 10)
    Me.cboOutlookDB.Name = "cboOutlookDB"
    Me.cboOutlookDB.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.cboOutlookDB.Size = New System.Drawing.Size(249, 21)
    Me.cboOutlookDB.TabIndex = 23
    '
    'fraProcess
    '
    Me.fraProcess.BackColor = System.Drawing.SystemColors.Control
    Me.fraProcess.Controls.Add(Me.lblProcess)
    Me.fraProcess.Cursor = System.Windows.Forms.Cursors.Default
    Me.fraProcess.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.fraProcess.ForeColor = System.Drawing.SystemColors.ControlText
    Me.fraProcess.Location = New System.Drawing.Point(22, 422)
    Me.fraProcess.Name = "fraProcess"
    Me.fraProcess.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.fraProcess.Size = New System.Drawing.Size(500, 21)
    Me.fraProcess.TabIndex = 20
    Me.fraProcess.Text = "Frame1"
    Me.fraProcess.Visible = False
    '
    'lblProcess
    '
    Me.lblProcess.BackColor = System.Drawing.SystemColors.Control
    Me.lblProcess.Cursor = System.Windows.Forms.Cursors.Default
    Me.lblProcess.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblProcess.ForeColor = System.Drawing.Color.Red
    Me.lblProcess.Location = New System.Drawing.Point(6, 0)
    Me.lblProcess.Name = "lblProcess"
    Me.lblProcess.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.lblProcess.Size = New System.Drawing.Size(673, 21)
    Me.lblProcess.TabIndex = 21
    '
    'cmdProcess
    '
    Me.cmdProcess.AutoSize = True
    Me.cmdProcess.Location = New System.Drawing.Point(543, 459)
    Me.cmdProcess.Name = "cmdProcess"
    Me.cmdProcess.Size = New System.Drawing.Size(75, 23)
    Me.cmdProcess.TabIndex = 16
    Me.cmdProcess.Text = "OK"
    '
    'cmdExit
    '
    Me.cmdExit.Location = New System.Drawing.Point(626, 459)
    Me.cmdExit.Name = "cmdExit"
    Me.cmdExit.Size = New System.Drawing.Size(75, 23)
    Me.cmdExit.TabIndex = 15
    Me.cmdExit.Text = "Cancel"
    '
    'bFilterActivities
    '
    Me.bFilterActivities.Location = New System.Drawing.Point(613, 319)
    Me.bFilterActivities.Name = "bFilterActivities"
    Me.bFilterActivities.Size = New System.Drawing.Size(75, 23)
    Me.bFilterActivities.TabIndex = 13
    Me.bFilterActivities.Text = "Add Filter"
    If Program.Sys.Configuration.PreviewNewScreens = "Y" Then
      Me.bFilterActivities.Visible = False
    End If
    '
    'bFilterAssociates
    '
    Me.bFilterAssociates.Location = New System.Drawing.Point(613, 199)
    Me.bFilterAssociates.Name = "bFilterAssociates"
    Me.bFilterAssociates.Size = New System.Drawing.Size(75, 23)
    Me.bFilterAssociates.TabIndex = 12
    Me.bFilterAssociates.Text = "Add Filter"
    If Program.Sys.Configuration.PreviewNewScreens = "Y" Then
      Me.bFilterAssociates.Visible = False
    End If
    '
    'bFilterContacts
    '
    Me.bFilterContacts.Location = New System.Drawing.Point(613, 88)
    Me.bFilterContacts.Name = "bFilterContacts"
    Me.bFilterContacts.Size = New System.Drawing.Size(75, 23)
    Me.bFilterContacts.TabIndex = 11
    Me.bFilterContacts.Text = "Add Filter"
    If Program.Sys.Configuration.PreviewNewScreens = "Y" Then
      Me.bFilterContacts.Visible = False
    End If
    '
    '_fraFilterInfo_2
    '
    Me._fraFilterInfo_2.BackColor = System.Drawing.SystemColors.Control
    Me._fraFilterInfo_2.Controls.Add(Me.ExportActivitesLabel)
    Me._fraFilterInfo_2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me._fraFilterInfo_2.ForeColor = System.Drawing.SystemColors.ControlText
    Me.fraFilterInfo.SetIndex(Me._fraFilterInfo_2, CType(2, Short))
    Me._fraFilterInfo_2.Location = New System.Drawing.Point(24, 347)
    Me._fraFilterInfo_2.Name = "_fraFilterInfo_2"
    Me._fraFilterInfo_2.Padding = New System.Windows.Forms.Padding(0)
    Me._fraFilterInfo_2.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me._fraFilterInfo_2.Size = New System.Drawing.Size(677, 69)
    Me._fraFilterInfo_2.TabIndex = 9
    Me._fraFilterInfo_2.TabStop = False
    Me._fraFilterInfo_2.Text = " Selected Activities Criteria "
    '
    'ExportActivitesLabel
    '
    Me.ExportActivitesLabel.BackColor = System.Drawing.SystemColors.Control
    Me.ExportActivitesLabel.Cursor = System.Windows.Forms.Cursors.Default
    Me.ExportActivitesLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.ExportActivitesLabel.ForeColor = System.Drawing.SystemColors.ControlText
    Me.lblSelectionCriteria.SetIndex(Me.ExportActivitesLabel, CType(2, Short))
    Me.ExportActivitesLabel.Location = New System.Drawing.Point(8, 18)
    Me.ExportActivitesLabel.Name = "ExportActivitesLabel"
    Me.ExportActivitesLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.ExportActivitesLabel.Size = New System.Drawing.Size(646, 40)
    Me.ExportActivitesLabel.TabIndex = 10
    '
    'ExportActivitiesUltraCombo
    '
    Me.ExportActivitiesUltraCombo.CheckedListSettings.CheckStateMember = ""
    Appearance81.BackColor = System.Drawing.SystemColors.Window
    Appearance81.BorderColor = System.Drawing.SystemColors.InactiveCaption
    Me.ExportActivitiesUltraCombo.DisplayLayout.Appearance = Appearance81
    Me.ExportActivitiesUltraCombo.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
    Me.ExportActivitiesUltraCombo.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
    Appearance82.BackColor = System.Drawing.SystemColors.ActiveBorder
    Appearance82.BackColor2 = System.Drawing.SystemColors.ControlDark
    Appearance82.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
    Appearance82.BorderColor = System.Drawing.SystemColors.Window
    Me.ExportActivitiesUltraCombo.DisplayLayout.GroupByBox.Appearance = Appearance82
    Appearance84.ForeColor = System.Drawing.SystemColors.GrayText
    Me.ExportActivitiesUltraCombo.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance84
    Me.ExportActivitiesUltraCombo.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
    Appearance85.BackColor = System.Drawing.SystemColors.ControlLightLight
    Appearance85.BackColor2 = System.Drawing.SystemColors.Control
    Appearance85.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
    Appearance85.ForeColor = System.Drawing.SystemColors.GrayText
    Me.ExportActivitiesUltraCombo.DisplayLayout.GroupByBox.PromptAppearance = Appearance85
    Me.ExportActivitiesUltraCombo.DisplayLayout.MaxColScrollRegions = 1
    Me.ExportActivitiesUltraCombo.DisplayLayout.MaxRowScrollRegions = 1
    Appearance87.BackColor = System.Drawing.SystemColors.Window
    Appearance87.ForeColor = System.Drawing.SystemColors.ControlText
    Me.ExportActivitiesUltraCombo.DisplayLayout.Override.ActiveCellAppearance = Appearance87
    Appearance83.BackColor = System.Drawing.SystemColors.Highlight
    Appearance83.ForeColor = System.Drawing.SystemColors.HighlightText
    Me.ExportActivitiesUltraCombo.DisplayLayout.Override.ActiveRowAppearance = Appearance83
    Me.ExportActivitiesUltraCombo.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
    Me.ExportActivitiesUltraCombo.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
    Appearance86.BackColor = System.Drawing.SystemColors.Window
    Me.ExportActivitiesUltraCombo.DisplayLayout.Override.CardAreaAppearance = Appearance86
    Appearance88.BorderColor = System.Drawing.Color.Silver
    Appearance88.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
    Me.ExportActivitiesUltraCombo.DisplayLayout.Override.CellAppearance = Appearance88
    Me.ExportActivitiesUltraCombo.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
    Me.ExportActivitiesUltraCombo.DisplayLayout.Override.CellPadding = 0
    Appearance89.BackColor = System.Drawing.SystemColors.Control
    Appearance89.BackColor2 = System.Drawing.SystemColors.ControlDark
    Appearance89.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
    Appearance89.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
    Appearance89.BorderColor = System.Drawing.SystemColors.Window
    Me.ExportActivitiesUltraCombo.DisplayLayout.Override.GroupByRowAppearance = Appearance89
    Appearance93.TextHAlignAsString = "Left"
    Me.ExportActivitiesUltraCombo.DisplayLayout.Override.HeaderAppearance = Appearance93
    Me.ExportActivitiesUltraCombo.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
    Me.ExportActivitiesUltraCombo.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
    Appearance90.BackColor = System.Drawing.SystemColors.Window
    Appearance90.BorderColor = System.Drawing.Color.Silver
    Me.ExportActivitiesUltraCombo.DisplayLayout.Override.RowAppearance = Appearance90
    Me.ExportActivitiesUltraCombo.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
    Appearance91.BackColor = System.Drawing.SystemColors.ControlLight
    Me.ExportActivitiesUltraCombo.DisplayLayout.Override.TemplateAddRowAppearance = Appearance91
    Me.ExportActivitiesUltraCombo.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
    Me.ExportActivitiesUltraCombo.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
    Me.ExportActivitiesUltraCombo.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
    Me.ExportActivitiesUltraCombo.DropDownStyle = Infragistics.Win.UltraWinGrid.UltraComboStyle.DropDownList
    Me.ExportActivitiesUltraCombo.Location = New System.Drawing.Point(285, 319)
    Me.ExportActivitiesUltraCombo.Name = "ExportActivitiesUltraCombo"
    Me.ExportActivitiesUltraCombo.Size = New System.Drawing.Size(312, 22)
    Me.ExportActivitiesUltraCombo.TabIndex = 11
    Me.ExportActivitiesUltraCombo.Text = "UltraCombo3"
    If Program.Sys.Configuration.PreviewNewScreens = "Y" Then
      Me.ExportActivitiesUltraCombo.Width += 104
    End If
    '
    'ExportActivitiesCheckBox
    '
    Me.ExportActivitiesCheckBox.BackColor = System.Drawing.SystemColors.Control
    Me.ExportActivitiesCheckBox.Cursor = System.Windows.Forms.Cursors.Default
    Me.ExportActivitiesCheckBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.ExportActivitiesCheckBox.ForeColor = System.Drawing.SystemColors.ControlText
    Me.chkExport.SetIndex(Me.ExportActivitiesCheckBox, CType(2, Short))
    Me.ExportActivitiesCheckBox.Location = New System.Drawing.Point(19, 319)
    Me.ExportActivitiesCheckBox.Name = "ExportActivitiesCheckBox"
    Me.ExportActivitiesCheckBox.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.ExportActivitiesCheckBox.Size = New System.Drawing.Size(162, 25)
    Me.ExportActivitiesCheckBox.TabIndex = 8
    Me.ExportActivitiesCheckBox.Text = "Export Activities"
    Me.ExportActivitiesCheckBox.UseVisualStyleBackColor = True
    '
    '_fraFilterInfo_1
    '
    Me._fraFilterInfo_1.BackColor = System.Drawing.SystemColors.Control
    Me._fraFilterInfo_1.Controls.Add(Me.ExportAssociatesLabel)
    Me._fraFilterInfo_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me._fraFilterInfo_1.ForeColor = System.Drawing.SystemColors.ControlText
    Me.fraFilterInfo.SetIndex(Me._fraFilterInfo_1, CType(1, Short))
    Me._fraFilterInfo_1.Location = New System.Drawing.Point(24, 227)
    Me._fraFilterInfo_1.Name = "_fraFilterInfo_1"
    Me._fraFilterInfo_1.Padding = New System.Windows.Forms.Padding(0)
    Me._fraFilterInfo_1.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me._fraFilterInfo_1.Size = New System.Drawing.Size(677, 69)
    Me._fraFilterInfo_1.TabIndex = 6
    Me._fraFilterInfo_1.TabStop = False
    Me._fraFilterInfo_1.Text = " Selected Associates Criteria "
    '
    'ExportAssociatesLabel
    '
    Me.ExportAssociatesLabel.BackColor = System.Drawing.SystemColors.Control
    Me.ExportAssociatesLabel.Cursor = System.Windows.Forms.Cursors.Default
    Me.ExportAssociatesLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.ExportAssociatesLabel.ForeColor = System.Drawing.SystemColors.ControlText
    Me.lblSelectionCriteria.SetIndex(Me.ExportAssociatesLabel, CType(1, Short))
    Me.ExportAssociatesLabel.Location = New System.Drawing.Point(8, 19)
    Me.ExportAssociatesLabel.Name = "ExportAssociatesLabel"
    Me.ExportAssociatesLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.ExportAssociatesLabel.Size = New System.Drawing.Size(646, 40)
    Me.ExportAssociatesLabel.TabIndex = 7
    '
    'ExportAssociatesUltraCombo
    '
    Me.ExportAssociatesUltraCombo.CheckedListSettings.CheckStateMember = ""
    Appearance164.BackColor = System.Drawing.SystemColors.Window
    Appearance164.BorderColor = System.Drawing.SystemColors.InactiveCaption
    Me.ExportAssociatesUltraCombo.DisplayLayout.Appearance = Appearance164
    Me.ExportAssociatesUltraCombo.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
    Me.ExportAssociatesUltraCombo.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
    Appearance128.BackColor = System.Drawing.SystemColors.ActiveBorder
    Appearance128.BackColor2 = System.Drawing.SystemColors.ControlDark
    Appearance128.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
    Appearance128.BorderColor = System.Drawing.SystemColors.Window
    Me.ExportAssociatesUltraCombo.DisplayLayout.GroupByBox.Appearance = Appearance128
    Appearance129.ForeColor = System.Drawing.SystemColors.GrayText
    Me.ExportAssociatesUltraCombo.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance129
    Me.ExportAssociatesUltraCombo.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
    Appearance130.BackColor = System.Drawing.SystemColors.ControlLightLight
    Appearance130.BackColor2 = System.Drawing.SystemColors.Control
    Appearance130.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
    Appearance130.ForeColor = System.Drawing.SystemColors.GrayText
    Me.ExportAssociatesUltraCombo.DisplayLayout.GroupByBox.PromptAppearance = Appearance130
    Me.ExportAssociatesUltraCombo.DisplayLayout.MaxColScrollRegions = 1
    Me.ExportAssociatesUltraCombo.DisplayLayout.MaxRowScrollRegions = 1
    Appearance132.BackColor = System.Drawing.SystemColors.Window
    Appearance132.ForeColor = System.Drawing.SystemColors.ControlText
    Me.ExportAssociatesUltraCombo.DisplayLayout.Override.ActiveCellAppearance = Appearance132
    Appearance135.BackColor = System.Drawing.SystemColors.Highlight
    Appearance135.ForeColor = System.Drawing.SystemColors.HighlightText
    Me.ExportAssociatesUltraCombo.DisplayLayout.Override.ActiveRowAppearance = Appearance135
    Me.ExportAssociatesUltraCombo.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
    Me.ExportAssociatesUltraCombo.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
    Appearance131.BackColor = System.Drawing.SystemColors.Window
    Me.ExportAssociatesUltraCombo.DisplayLayout.Override.CardAreaAppearance = Appearance131
    Appearance133.BorderColor = System.Drawing.Color.Silver
    Appearance133.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
    Me.ExportAssociatesUltraCombo.DisplayLayout.Override.CellAppearance = Appearance133
    Me.ExportAssociatesUltraCombo.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
    Me.ExportAssociatesUltraCombo.DisplayLayout.Override.CellPadding = 0
    Appearance134.BackColor = System.Drawing.SystemColors.Control
    Appearance134.BackColor2 = System.Drawing.SystemColors.ControlDark
    Appearance134.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
    Appearance134.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
    Appearance134.BorderColor = System.Drawing.SystemColors.Window
    Me.ExportAssociatesUltraCombo.DisplayLayout.Override.GroupByRowAppearance = Appearance134
    Appearance162.TextHAlignAsString = "Left"
    Me.ExportAssociatesUltraCombo.DisplayLayout.Override.HeaderAppearance = Appearance162
    Me.ExportAssociatesUltraCombo.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
    Me.ExportAssociatesUltraCombo.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
    Appearance159.BackColor = System.Drawing.SystemColors.Window
    Appearance159.BorderColor = System.Drawing.Color.Silver
    Me.ExportAssociatesUltraCombo.DisplayLayout.Override.RowAppearance = Appearance159
    Me.ExportAssociatesUltraCombo.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
    Appearance160.BackColor = System.Drawing.SystemColors.ControlLight
    Me.ExportAssociatesUltraCombo.DisplayLayout.Override.TemplateAddRowAppearance = Appearance160
    Me.ExportAssociatesUltraCombo.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
    Me.ExportAssociatesUltraCombo.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
    Me.ExportAssociatesUltraCombo.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
    Me.ExportAssociatesUltraCombo.DropDownStyle = Infragistics.Win.UltraWinGrid.UltraComboStyle.DropDownList
    Me.ExportAssociatesUltraCombo.Location = New System.Drawing.Point(285, 199)
    Me.ExportAssociatesUltraCombo.Name = "ExportAssociatesUltraCombo"
    Me.ExportAssociatesUltraCombo.Size = New System.Drawing.Size(312, 22)
    Me.ExportAssociatesUltraCombo.TabIndex = 8
    Me.ExportAssociatesUltraCombo.Text = "UltraCombo2"
    If Program.Sys.Configuration.PreviewNewScreens = "Y" Then
      Me.ExportAssociatesUltraCombo.Width += 104
    End If
    '
    'ExportAssociatesCheckBox
    '
    Me.ExportAssociatesCheckBox.BackColor = System.Drawing.SystemColors.Control
    Me.ExportAssociatesCheckBox.Cursor = System.Windows.Forms.Cursors.Default
    Me.ExportAssociatesCheckBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.ExportAssociatesCheckBox.ForeColor = System.Drawing.SystemColors.ControlText
    Me.chkExport.SetIndex(Me.ExportAssociatesCheckBox, CType(1, Short))
    Me.ExportAssociatesCheckBox.Location = New System.Drawing.Point(19, 199)
    Me.ExportAssociatesCheckBox.Name = "ExportAssociatesCheckBox"
    Me.ExportAssociatesCheckBox.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.ExportAssociatesCheckBox.Size = New System.Drawing.Size(162, 25)
    Me.ExportAssociatesCheckBox.TabIndex = 5
    Me.ExportAssociatesCheckBox.Text = "Export Associates"
    Me.ExportAssociatesCheckBox.UseVisualStyleBackColor = True
    '
    '_fraFilterInfo_0
    '
    Me._fraFilterInfo_0.BackColor = System.Drawing.SystemColors.Control
    Me._fraFilterInfo_0.Controls.Add(Me.ExportContactsLabel)
    Me._fraFilterInfo_0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me._fraFilterInfo_0.ForeColor = System.Drawing.SystemColors.ControlText
    Me.fraFilterInfo.SetIndex(Me._fraFilterInfo_0, CType(0, Short))
    Me._fraFilterInfo_0.Location = New System.Drawing.Point(24, 111)
    Me._fraFilterInfo_0.Name = "_fraFilterInfo_0"
    Me._fraFilterInfo_0.Padding = New System.Windows.Forms.Padding(0)
    Me._fraFilterInfo_0.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me._fraFilterInfo_0.Size = New System.Drawing.Size(677, 69)
    Me._fraFilterInfo_0.TabIndex = 3
    Me._fraFilterInfo_0.TabStop = False
    Me._fraFilterInfo_0.Text = " Selected Contacts Criteria "
    '
    'ExportContactsLabel
    '
    Me.ExportContactsLabel.BackColor = System.Drawing.SystemColors.Control
    Me.ExportContactsLabel.Cursor = System.Windows.Forms.Cursors.Default
    Me.ExportContactsLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.ExportContactsLabel.ForeColor = System.Drawing.SystemColors.ControlText
    Me.lblSelectionCriteria.SetIndex(Me.ExportContactsLabel, CType(0, Short))
    Me.ExportContactsLabel.Location = New System.Drawing.Point(8, 19)
    Me.ExportContactsLabel.Name = "ExportContactsLabel"
    Me.ExportContactsLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.ExportContactsLabel.Size = New System.Drawing.Size(646, 40)
    Me.ExportContactsLabel.TabIndex = 4
    '
    'ExportContactsCheckBox
    '
    Me.ExportContactsCheckBox.BackColor = System.Drawing.SystemColors.Control
    Me.ExportContactsCheckBox.Cursor = System.Windows.Forms.Cursors.Default
    Me.ExportContactsCheckBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.ExportContactsCheckBox.ForeColor = System.Drawing.SystemColors.ControlText
    Me.chkExport.SetIndex(Me.ExportContactsCheckBox, CType(0, Short))
    Me.ExportContactsCheckBox.Location = New System.Drawing.Point(19, 83)
    Me.ExportContactsCheckBox.Name = "ExportContactsCheckBox"
    Me.ExportContactsCheckBox.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.ExportContactsCheckBox.Size = New System.Drawing.Size(162, 25)
    Me.ExportContactsCheckBox.TabIndex = 1
    Me.ExportContactsCheckBox.TabStop = False
    Me.ExportContactsCheckBox.Text = "Export Contacts"
    Me.ExportContactsCheckBox.UseVisualStyleBackColor = True
    '
    'Label1
    '
    Me.Label1.BackColor = System.Drawing.SystemColors.Control
    Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
    Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
    Me.Label1.Location = New System.Drawing.Point(19, 13)
    Me.Label1.Name = "Label1"
    Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.Label1.Size = New System.Drawing.Size(133, 21)
    Me.Label1.TabIndex = 22
    Me.Label1.Text = "Outlook Database:"
    '
    '_LblInstructions_1
    '
    Me._LblInstructions_1.BackColor = System.Drawing.SystemColors.Control
    Me._LblInstructions_1.Cursor = System.Windows.Forms.Cursors.Default
    Me._LblInstructions_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me._LblInstructions_1.ForeColor = System.Drawing.SystemColors.ControlText
    Me.LblInstructions.SetIndex(Me._LblInstructions_1, CType(1, Short))
    Me._LblInstructions_1.Location = New System.Drawing.Point(19, 45)
    Me._LblInstructions_1.Name = "_LblInstructions_1"
    Me._LblInstructions_1.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me._LblInstructions_1.Size = New System.Drawing.Size(677, 25)
    Me._LblInstructions_1.TabIndex = 2
    Me._LblInstructions_1.Text = "Select the components and data to Export to Outlook."
    Me._LblInstructions_1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'lblNamesSearchsContacts
    '
    Me.lblNamesSearchsContacts.AutoSize = True
    Me.lblNamesSearchsContacts.Location = New System.Drawing.Point(187, 93)
    Me.lblNamesSearchsContacts.Name = "lblNamesSearchsContacts"
    Me.lblNamesSearchsContacts.Size = New System.Drawing.Size(92, 13)
    Me.lblNamesSearchsContacts.TabIndex = 28
    Me.lblNamesSearchsContacts.Text = "Named Searches:"
    '
    'Label2
    '
    Me.Label2.AutoSize = True
    Me.Label2.Location = New System.Drawing.Point(187, 204)
    Me.Label2.Name = "Label2"
    Me.Label2.Size = New System.Drawing.Size(92, 13)
    Me.Label2.TabIndex = 29
    Me.Label2.Text = "Named Searches:"
    '
    'Label3
    '
    Me.Label3.AutoSize = True
    Me.Label3.Location = New System.Drawing.Point(187, 324)
    Me.Label3.Name = "Label3"
    Me.Label3.Size = New System.Drawing.Size(92, 13)
    Me.Label3.TabIndex = 30
    Me.Label3.Text = "Named Searches:"
    If Program.Sys.Configuration.PreviewNewScreens = "Y" Then
      Me.lblNamesSearchsContacts.Text = "Saved Filters:"
      Me.Label2.Text = "Saved Filters:"
      Me.Label3.Text = "Saved Filters:"
    End If
    '
    'ExportContactsUltraCombo
    '
    Me.ExportContactsUltraCombo.CheckedListSettings.CheckStateMember = ""
    Appearance136.BackColor = System.Drawing.SystemColors.Window
    Appearance136.BorderColor = System.Drawing.SystemColors.InactiveCaption
    Me.ExportContactsUltraCombo.DisplayLayout.Appearance = Appearance136
    Me.ExportContactsUltraCombo.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
    Me.ExportContactsUltraCombo.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
    Appearance161.BackColor = System.Drawing.SystemColors.ActiveBorder
    Appearance161.BackColor2 = System.Drawing.SystemColors.ControlDark
    Appearance161.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
    Appearance161.BorderColor = System.Drawing.SystemColors.Window
    Me.ExportContactsUltraCombo.DisplayLayout.GroupByBox.Appearance = Appearance161
    Appearance163.ForeColor = System.Drawing.SystemColors.GrayText
    Me.ExportContactsUltraCombo.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance163
    Me.ExportContactsUltraCombo.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
    Appearance165.BackColor = System.Drawing.SystemColors.ControlLightLight
    Appearance165.BackColor2 = System.Drawing.SystemColors.Control
    Appearance165.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
    Appearance165.ForeColor = System.Drawing.SystemColors.GrayText
    Me.ExportContactsUltraCombo.DisplayLayout.GroupByBox.PromptAppearance = Appearance165
    Me.ExportContactsUltraCombo.DisplayLayout.MaxColScrollRegions = 1
    Me.ExportContactsUltraCombo.DisplayLayout.MaxRowScrollRegions = 1
    Appearance138.BackColor = System.Drawing.SystemColors.Window
    Appearance138.ForeColor = System.Drawing.SystemColors.ControlText
    Me.ExportContactsUltraCombo.DisplayLayout.Override.ActiveCellAppearance = Appearance138
    Appearance137.BackColor = System.Drawing.SystemColors.Highlight
    Appearance137.ForeColor = System.Drawing.SystemColors.HighlightText
    Me.ExportContactsUltraCombo.DisplayLayout.Override.ActiveRowAppearance = Appearance137
    Me.ExportContactsUltraCombo.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
    Me.ExportContactsUltraCombo.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
    Appearance139.BackColor = System.Drawing.SystemColors.Window
    Me.ExportContactsUltraCombo.DisplayLayout.Override.CardAreaAppearance = Appearance139
    Appearance140.BorderColor = System.Drawing.Color.Silver
    Appearance140.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
    Me.ExportContactsUltraCombo.DisplayLayout.Override.CellAppearance = Appearance140
    Me.ExportContactsUltraCombo.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
    Me.ExportContactsUltraCombo.DisplayLayout.Override.CellPadding = 0
    Appearance166.BackColor = System.Drawing.SystemColors.Control
    Appearance166.BackColor2 = System.Drawing.SystemColors.ControlDark
    Appearance166.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
    Appearance166.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
    Appearance166.BorderColor = System.Drawing.SystemColors.Window
    Me.ExportContactsUltraCombo.DisplayLayout.Override.GroupByRowAppearance = Appearance166
    Appearance167.TextHAlignAsString = "Left"
    Me.ExportContactsUltraCombo.DisplayLayout.Override.HeaderAppearance = Appearance167
    Me.ExportContactsUltraCombo.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
    Me.ExportContactsUltraCombo.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
    Appearance168.BackColor = System.Drawing.SystemColors.Window
    Appearance168.BorderColor = System.Drawing.Color.Silver
    Me.ExportContactsUltraCombo.DisplayLayout.Override.RowAppearance = Appearance168
    Me.ExportContactsUltraCombo.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
    Appearance169.BackColor = System.Drawing.SystemColors.ControlLight
    Me.ExportContactsUltraCombo.DisplayLayout.Override.TemplateAddRowAppearance = Appearance169
    Me.ExportContactsUltraCombo.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
    Me.ExportContactsUltraCombo.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
    Me.ExportContactsUltraCombo.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
    Me.ExportContactsUltraCombo.DropDownStyle = Infragistics.Win.UltraWinGrid.UltraComboStyle.DropDownList
    Me.ExportContactsUltraCombo.Location = New System.Drawing.Point(285, 88)
    Me.ExportContactsUltraCombo.Name = "ExportContactsUltraCombo"
    Me.ExportContactsUltraCombo.Size = New System.Drawing.Size(312, 22)
    Me.ExportContactsUltraCombo.TabIndex = 31
    Me.ExportContactsUltraCombo.Text = "UltraCombo1"
    If Program.Sys.Configuration.PreviewNewScreens = "Y" Then
      Me.ExportContactsUltraCombo.Width += 104
    End If
    '
    'OutlookForm
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.BackColor = System.Drawing.SystemColors.Control
    Me.ClientSize = New System.Drawing.Size(713, 496)
    Me.Controls.Add(Me.ExportActivitiesUltraCombo)
    Me.Controls.Add(Me.ExportAssociatesUltraCombo)
    Me.Controls.Add(Me.ExportContactsUltraCombo)
    Me.Controls.Add(Me.Label3)
    Me.Controls.Add(Me.Label2)
    Me.Controls.Add(Me.lblNamesSearchsContacts)
    Me.Controls.Add(Me.cboOutlookDB)
    Me.Controls.Add(Me.fraProcess)
    Me.Controls.Add(Me.cmdProcess)
    Me.Controls.Add(Me.cmdExit)
    Me.Controls.Add(Me.bFilterActivities)
    Me.Controls.Add(Me.bFilterAssociates)
    Me.Controls.Add(Me.bFilterContacts)
    Me.Controls.Add(Me._fraFilterInfo_2)
    Me.Controls.Add(Me.ExportActivitiesCheckBox)
    Me.Controls.Add(Me._fraFilterInfo_1)
    Me.Controls.Add(Me.ExportAssociatesCheckBox)
    Me.Controls.Add(Me._fraFilterInfo_0)
    Me.Controls.Add(Me.ExportContactsCheckBox)
    Me.Controls.Add(Me.Label1)
    Me.Controls.Add(Me._LblInstructions_1)
    Me.Controls.Add(Me.ShapeContainer1)
    Me.Cursor = System.Windows.Forms.Cursors.Default
    Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
    Me.HelpButton = True
    Me.Location = New System.Drawing.Point(364, 239)
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.Name = "OutlookForm"
    Me.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.ShowIcon = False
    Me.ShowInTaskbar = False
    Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
    Me.Text = "Outlook Integration Module (OIM)"
    Me.fraProcess.ResumeLayout(False)
    Me._fraFilterInfo_2.ResumeLayout(False)
    CType(Me.ExportActivitiesUltraCombo, System.ComponentModel.ISupportInitialize).EndInit()
    Me._fraFilterInfo_1.ResumeLayout(False)
    CType(Me.ExportAssociatesUltraCombo, System.ComponentModel.ISupportInitialize).EndInit()
    Me._fraFilterInfo_0.ResumeLayout(False)
    CType(Me.LblInstructions, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.chkExport, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.fraFilterInfo, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.lblSelectionCriteria, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.ExportContactsUltraCombo, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub
  Friend WithEvents lblNamesSearchsContacts As System.Windows.Forms.Label
  Friend WithEvents Label2 As System.Windows.Forms.Label
  Friend WithEvents Label3 As System.Windows.Forms.Label
  Friend WithEvents ExportActivitiesUltraCombo As Infragistics.Win.UltraWinGrid.UltraCombo
  Friend WithEvents ExportAssociatesUltraCombo As Infragistics.Win.UltraWinGrid.UltraCombo
  Friend WithEvents ExportContactsUltraCombo As Infragistics.Win.UltraWinGrid.UltraCombo
#End Region
End Class
