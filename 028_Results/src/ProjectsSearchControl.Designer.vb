<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ProjectsSearchControl
    Inherits BaseSearchControl

    'Control overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Control Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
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
        Dim Appearance27 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance28 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance29 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance30 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance31 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance32 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance33 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance34 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance35 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance36 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance37 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance38 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance39 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance40 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance41 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance42 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance43 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance44 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance45 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance46 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance47 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance48 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.CompletedProjectsOnlyCheckBox = New System.Windows.Forms.CheckBox()
        Me.ActiveProjectsOnlyCheckBox = New System.Windows.Forms.CheckBox()
        Me.ContactIDLabel = New System.Windows.Forms.Label()
        Me.DescriptionLabel = New System.Windows.Forms.Label()
        Me.DateAfterLabel = New System.Windows.Forms.Label()
        Me.DateBeforeLabel = New System.Windows.Forms.Label()
        Me.CodeTextBox = New System.Windows.Forms.TextBox()
        Me.NameTextBox = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.StatusComboBox = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.StageComboBox = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.RepAssignComboBox = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.SourceComboBox = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.ExpectedWithinNUD = New System.Windows.Forms.NumericUpDown()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.ShowSalesOpsCheckBox = New System.Windows.Forms.CheckBox()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.StatusComboBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.StageComboBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepAssignComboBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SourceComboBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel2.SuspendLayout()
        CType(Me.ExpectedWithinNUD, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 102.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.Controls.Add(Me.CompletedProjectsOnlyCheckBox, 0, 8)
        Me.TableLayoutPanel1.Controls.Add(Me.ActiveProjectsOnlyCheckBox, 0, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.ContactIDLabel, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.DescriptionLabel, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.DateAfterLabel, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.DateBeforeLabel, 0, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.CodeTextBox, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.NameTextBox, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Label1, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Label2, 0, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.Label3, 0, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.StatusComboBox, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.StageComboBox, 1, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.RepAssignComboBox, 1, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.SourceComboBox, 1, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.TableLayoutPanel2, 1, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.ShowSalesOpsCheckBox, 0, 9)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 54)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 10
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(275, 282)
        Me.TableLayoutPanel1.TabIndex = 7
        '
        'CompletedProjectsOnlyCheckBox
        '
        Me.CompletedProjectsOnlyCheckBox.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.CompletedProjectsOnlyCheckBox.AutoSize = True
        Me.TableLayoutPanel1.SetColumnSpan(Me.CompletedProjectsOnlyCheckBox, 2)
        Me.CompletedProjectsOnlyCheckBox.Location = New System.Drawing.Point(5, 234)
        Me.CompletedProjectsOnlyCheckBox.Margin = New System.Windows.Forms.Padding(5)
        Me.CompletedProjectsOnlyCheckBox.Name = "CompletedProjectsOnlyCheckBox"
        Me.CompletedProjectsOnlyCheckBox.Size = New System.Drawing.Size(179, 17)
        Me.CompletedProjectsOnlyCheckBox.TabIndex = 9
        Me.CompletedProjectsOnlyCheckBox.Text = "Include Completed Projects Only"
        Me.CompletedProjectsOnlyCheckBox.UseVisualStyleBackColor = True
        '
        'ActiveProjectsOnlyCheckBox
        '
        Me.ActiveProjectsOnlyCheckBox.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.ActiveProjectsOnlyCheckBox.AutoSize = True
        Me.TableLayoutPanel1.SetColumnSpan(Me.ActiveProjectsOnlyCheckBox, 2)
        Me.ActiveProjectsOnlyCheckBox.Location = New System.Drawing.Point(5, 207)
        Me.ActiveProjectsOnlyCheckBox.Margin = New System.Windows.Forms.Padding(5)
        Me.ActiveProjectsOnlyCheckBox.Name = "ActiveProjectsOnlyCheckBox"
        Me.ActiveProjectsOnlyCheckBox.Size = New System.Drawing.Size(211, 17)
        Me.ActiveProjectsOnlyCheckBox.TabIndex = 8
        Me.ActiveProjectsOnlyCheckBox.Text = "Include Active Project && Contracts Only"
        Me.ActiveProjectsOnlyCheckBox.UseVisualStyleBackColor = True
        '
        'ContactIDLabel
        '
        Me.ContactIDLabel.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.ContactIDLabel.AutoSize = True
        Me.ContactIDLabel.Location = New System.Drawing.Point(3, 38)
        Me.ContactIDLabel.Name = "ContactIDLabel"
        Me.ContactIDLabel.Size = New System.Drawing.Size(71, 13)
        Me.ContactIDLabel.TabIndex = 1
        Me.ContactIDLabel.Text = "Project Code:"
        '
        'DescriptionLabel
        '
        Me.DescriptionLabel.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.DescriptionLabel.AutoSize = True
        Me.DescriptionLabel.Location = New System.Drawing.Point(3, 67)
        Me.DescriptionLabel.Name = "DescriptionLabel"
        Me.DescriptionLabel.Size = New System.Drawing.Size(40, 13)
        Me.DescriptionLabel.TabIndex = 2
        Me.DescriptionLabel.Text = "Status:"
        '
        'DateAfterLabel
        '
        Me.DateAfterLabel.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.DateAfterLabel.AutoSize = True
        Me.DateAfterLabel.Location = New System.Drawing.Point(3, 95)
        Me.DateAfterLabel.Name = "DateAfterLabel"
        Me.DateAfterLabel.Size = New System.Drawing.Size(38, 13)
        Me.DateAfterLabel.TabIndex = 3
        Me.DateAfterLabel.Text = "Stage:"
        '
        'DateBeforeLabel
        '
        Me.DateBeforeLabel.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.DateBeforeLabel.AutoSize = True
        Me.DateBeforeLabel.Location = New System.Drawing.Point(3, 123)
        Me.DateBeforeLabel.Name = "DateBeforeLabel"
        Me.DateBeforeLabel.Size = New System.Drawing.Size(69, 13)
        Me.DateBeforeLabel.TabIndex = 4
        Me.DateBeforeLabel.Text = "Rep./Assign:"
        '
        'CodeTextBox
        '
        Me.CodeTextBox.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.CodeTextBox.Location = New System.Drawing.Point(107, 35)
        Me.CodeTextBox.Margin = New System.Windows.Forms.Padding(5)
        Me.CodeTextBox.Name = "CodeTextBox"
        Me.CodeTextBox.Size = New System.Drawing.Size(150, 20)
        Me.CodeTextBox.TabIndex = 2
        '
        'NameTextBox
        '
        Me.NameTextBox.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.NameTextBox.Location = New System.Drawing.Point(107, 5)
        Me.NameTextBox.Margin = New System.Windows.Forms.Padding(5)
        Me.NameTextBox.Name = "NameTextBox"
        Me.NameTextBox.Size = New System.Drawing.Size(150, 20)
        Me.NameTextBox.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(3, 2)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(96, 26)
        Me.Label1.TabIndex = 12
        Me.Label1.Text = "Project Name/Description:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(3, 151)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(44, 13)
        Me.Label2.TabIndex = 16
        Me.Label2.Text = "Source:"
        '
        'Label3
        '
        Me.Label3.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(3, 180)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(88, 13)
        Me.Label3.TabIndex = 18
        Me.Label3.Text = "Expected Within:"
        '
        'StatusComboBox
        '
        Me.StatusComboBox.CheckedListSettings.CheckStateMember = ""
        Appearance1.BackColor = System.Drawing.SystemColors.Window
        Appearance1.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.StatusComboBox.DisplayLayout.Appearance = Appearance1
        Me.StatusComboBox.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.StatusComboBox.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance2.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance2.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance2.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance2.BorderColor = System.Drawing.SystemColors.Window
        Me.StatusComboBox.DisplayLayout.GroupByBox.Appearance = Appearance2
        Appearance3.ForeColor = System.Drawing.SystemColors.GrayText
        Me.StatusComboBox.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance3
        Me.StatusComboBox.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance4.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance4.BackColor2 = System.Drawing.SystemColors.Control
        Appearance4.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance4.ForeColor = System.Drawing.SystemColors.GrayText
        Me.StatusComboBox.DisplayLayout.GroupByBox.PromptAppearance = Appearance4
        Me.StatusComboBox.DisplayLayout.MaxColScrollRegions = 1
        Me.StatusComboBox.DisplayLayout.MaxRowScrollRegions = 1
        Appearance5.BackColor = System.Drawing.SystemColors.Window
        Appearance5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.StatusComboBox.DisplayLayout.Override.ActiveCellAppearance = Appearance5
        Appearance6.BackColor = System.Drawing.SystemColors.Highlight
        Appearance6.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.StatusComboBox.DisplayLayout.Override.ActiveRowAppearance = Appearance6
        Me.StatusComboBox.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.StatusComboBox.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance7.BackColor = System.Drawing.SystemColors.Window
        Me.StatusComboBox.DisplayLayout.Override.CardAreaAppearance = Appearance7
        Appearance8.BorderColor = System.Drawing.Color.Silver
        Appearance8.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.StatusComboBox.DisplayLayout.Override.CellAppearance = Appearance8
        Me.StatusComboBox.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.StatusComboBox.DisplayLayout.Override.CellPadding = 0
        Appearance9.BackColor = System.Drawing.SystemColors.Control
        Appearance9.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance9.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance9.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance9.BorderColor = System.Drawing.SystemColors.Window
        Me.StatusComboBox.DisplayLayout.Override.GroupByRowAppearance = Appearance9
        Appearance10.TextHAlignAsString = "Left"
        Me.StatusComboBox.DisplayLayout.Override.HeaderAppearance = Appearance10
        Me.StatusComboBox.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.StatusComboBox.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance11.BackColor = System.Drawing.SystemColors.Window
        Appearance11.BorderColor = System.Drawing.Color.Silver
        Me.StatusComboBox.DisplayLayout.Override.RowAppearance = Appearance11
        Me.StatusComboBox.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance12.BackColor = System.Drawing.SystemColors.ControlLight
        Me.StatusComboBox.DisplayLayout.Override.TemplateAddRowAppearance = Appearance12
        Me.StatusComboBox.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.StatusComboBox.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.StatusComboBox.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.StatusComboBox.Location = New System.Drawing.Point(105, 63)
        Me.StatusComboBox.Name = "StatusComboBox"
        Me.StatusComboBox.Size = New System.Drawing.Size(150, 22)
        Me.StatusComboBox.TabIndex = 3
        Me.StatusComboBox.Text = "UltraCombo1"
        '
        'StageComboBox
        '
        Me.StageComboBox.CheckedListSettings.CheckStateMember = ""
        Appearance13.BackColor = System.Drawing.SystemColors.Window
        Appearance13.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.StageComboBox.DisplayLayout.Appearance = Appearance13
        Me.StageComboBox.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.StageComboBox.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance14.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance14.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance14.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance14.BorderColor = System.Drawing.SystemColors.Window
        Me.StageComboBox.DisplayLayout.GroupByBox.Appearance = Appearance14
        Appearance15.ForeColor = System.Drawing.SystemColors.GrayText
        Me.StageComboBox.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance15
        Me.StageComboBox.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance16.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance16.BackColor2 = System.Drawing.SystemColors.Control
        Appearance16.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance16.ForeColor = System.Drawing.SystemColors.GrayText
        Me.StageComboBox.DisplayLayout.GroupByBox.PromptAppearance = Appearance16
        Me.StageComboBox.DisplayLayout.MaxColScrollRegions = 1
        Me.StageComboBox.DisplayLayout.MaxRowScrollRegions = 1
        Appearance17.BackColor = System.Drawing.SystemColors.Window
        Appearance17.ForeColor = System.Drawing.SystemColors.ControlText
        Me.StageComboBox.DisplayLayout.Override.ActiveCellAppearance = Appearance17
        Appearance18.BackColor = System.Drawing.SystemColors.Highlight
        Appearance18.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.StageComboBox.DisplayLayout.Override.ActiveRowAppearance = Appearance18
        Me.StageComboBox.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.StageComboBox.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance19.BackColor = System.Drawing.SystemColors.Window
        Me.StageComboBox.DisplayLayout.Override.CardAreaAppearance = Appearance19
        Appearance20.BorderColor = System.Drawing.Color.Silver
        Appearance20.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.StageComboBox.DisplayLayout.Override.CellAppearance = Appearance20
        Me.StageComboBox.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.StageComboBox.DisplayLayout.Override.CellPadding = 0
        Appearance21.BackColor = System.Drawing.SystemColors.Control
        Appearance21.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance21.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance21.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance21.BorderColor = System.Drawing.SystemColors.Window
        Me.StageComboBox.DisplayLayout.Override.GroupByRowAppearance = Appearance21
        Appearance22.TextHAlignAsString = "Left"
        Me.StageComboBox.DisplayLayout.Override.HeaderAppearance = Appearance22
        Me.StageComboBox.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.StageComboBox.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance23.BackColor = System.Drawing.SystemColors.Window
        Appearance23.BorderColor = System.Drawing.Color.Silver
        Me.StageComboBox.DisplayLayout.Override.RowAppearance = Appearance23
        Me.StageComboBox.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance24.BackColor = System.Drawing.SystemColors.ControlLight
        Me.StageComboBox.DisplayLayout.Override.TemplateAddRowAppearance = Appearance24
        Me.StageComboBox.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.StageComboBox.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.StageComboBox.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.StageComboBox.Location = New System.Drawing.Point(105, 91)
        Me.StageComboBox.Name = "StageComboBox"
        Me.StageComboBox.Size = New System.Drawing.Size(150, 22)
        Me.StageComboBox.TabIndex = 4
        Me.StageComboBox.Text = "UltraCombo1"
        '
        'RepAssignComboBox
        '
        Me.RepAssignComboBox.CheckedListSettings.CheckStateMember = ""
        Appearance25.BackColor = System.Drawing.SystemColors.Window
        Appearance25.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.RepAssignComboBox.DisplayLayout.Appearance = Appearance25
        Me.RepAssignComboBox.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.RepAssignComboBox.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance26.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance26.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance26.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance26.BorderColor = System.Drawing.SystemColors.Window
        Me.RepAssignComboBox.DisplayLayout.GroupByBox.Appearance = Appearance26
        Appearance27.ForeColor = System.Drawing.SystemColors.GrayText
        Me.RepAssignComboBox.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance27
        Me.RepAssignComboBox.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance28.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance28.BackColor2 = System.Drawing.SystemColors.Control
        Appearance28.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance28.ForeColor = System.Drawing.SystemColors.GrayText
        Me.RepAssignComboBox.DisplayLayout.GroupByBox.PromptAppearance = Appearance28
        Me.RepAssignComboBox.DisplayLayout.MaxColScrollRegions = 1
        Me.RepAssignComboBox.DisplayLayout.MaxRowScrollRegions = 1
        Appearance29.BackColor = System.Drawing.SystemColors.Window
        Appearance29.ForeColor = System.Drawing.SystemColors.ControlText
        Me.RepAssignComboBox.DisplayLayout.Override.ActiveCellAppearance = Appearance29
        Appearance30.BackColor = System.Drawing.SystemColors.Highlight
        Appearance30.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.RepAssignComboBox.DisplayLayout.Override.ActiveRowAppearance = Appearance30
        Me.RepAssignComboBox.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.RepAssignComboBox.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance31.BackColor = System.Drawing.SystemColors.Window
        Me.RepAssignComboBox.DisplayLayout.Override.CardAreaAppearance = Appearance31
        Appearance32.BorderColor = System.Drawing.Color.Silver
        Appearance32.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.RepAssignComboBox.DisplayLayout.Override.CellAppearance = Appearance32
        Me.RepAssignComboBox.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.RepAssignComboBox.DisplayLayout.Override.CellPadding = 0
        Appearance33.BackColor = System.Drawing.SystemColors.Control
        Appearance33.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance33.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance33.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance33.BorderColor = System.Drawing.SystemColors.Window
        Me.RepAssignComboBox.DisplayLayout.Override.GroupByRowAppearance = Appearance33
        Appearance34.TextHAlignAsString = "Left"
        Me.RepAssignComboBox.DisplayLayout.Override.HeaderAppearance = Appearance34
        Me.RepAssignComboBox.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.RepAssignComboBox.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance35.BackColor = System.Drawing.SystemColors.Window
        Appearance35.BorderColor = System.Drawing.Color.Silver
        Me.RepAssignComboBox.DisplayLayout.Override.RowAppearance = Appearance35
        Me.RepAssignComboBox.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance36.BackColor = System.Drawing.SystemColors.ControlLight
        Me.RepAssignComboBox.DisplayLayout.Override.TemplateAddRowAppearance = Appearance36
        Me.RepAssignComboBox.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.RepAssignComboBox.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.RepAssignComboBox.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.RepAssignComboBox.Location = New System.Drawing.Point(105, 119)
        Me.RepAssignComboBox.Name = "RepAssignComboBox"
        Me.RepAssignComboBox.Size = New System.Drawing.Size(150, 22)
        Me.RepAssignComboBox.TabIndex = 5
        Me.RepAssignComboBox.Text = "UltraCombo1"
        '
        'SourceComboBox
        '
        Me.SourceComboBox.CheckedListSettings.CheckStateMember = ""
        Appearance37.BackColor = System.Drawing.SystemColors.Window
        Appearance37.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.SourceComboBox.DisplayLayout.Appearance = Appearance37
        Me.SourceComboBox.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.SourceComboBox.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance38.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance38.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance38.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance38.BorderColor = System.Drawing.SystemColors.Window
        Me.SourceComboBox.DisplayLayout.GroupByBox.Appearance = Appearance38
        Appearance39.ForeColor = System.Drawing.SystemColors.GrayText
        Me.SourceComboBox.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance39
        Me.SourceComboBox.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance40.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance40.BackColor2 = System.Drawing.SystemColors.Control
        Appearance40.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance40.ForeColor = System.Drawing.SystemColors.GrayText
        Me.SourceComboBox.DisplayLayout.GroupByBox.PromptAppearance = Appearance40
        Me.SourceComboBox.DisplayLayout.MaxColScrollRegions = 1
        Me.SourceComboBox.DisplayLayout.MaxRowScrollRegions = 1
        Appearance41.BackColor = System.Drawing.SystemColors.Window
        Appearance41.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SourceComboBox.DisplayLayout.Override.ActiveCellAppearance = Appearance41
        Appearance42.BackColor = System.Drawing.SystemColors.Highlight
        Appearance42.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.SourceComboBox.DisplayLayout.Override.ActiveRowAppearance = Appearance42
        Me.SourceComboBox.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.SourceComboBox.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance43.BackColor = System.Drawing.SystemColors.Window
        Me.SourceComboBox.DisplayLayout.Override.CardAreaAppearance = Appearance43
        Appearance44.BorderColor = System.Drawing.Color.Silver
        Appearance44.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.SourceComboBox.DisplayLayout.Override.CellAppearance = Appearance44
        Me.SourceComboBox.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.SourceComboBox.DisplayLayout.Override.CellPadding = 0
        Appearance45.BackColor = System.Drawing.SystemColors.Control
        Appearance45.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance45.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance45.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance45.BorderColor = System.Drawing.SystemColors.Window
        Me.SourceComboBox.DisplayLayout.Override.GroupByRowAppearance = Appearance45
        Appearance46.TextHAlignAsString = "Left"
        Me.SourceComboBox.DisplayLayout.Override.HeaderAppearance = Appearance46
        Me.SourceComboBox.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.SourceComboBox.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance47.BackColor = System.Drawing.SystemColors.Window
        Appearance47.BorderColor = System.Drawing.Color.Silver
        Me.SourceComboBox.DisplayLayout.Override.RowAppearance = Appearance47
        Me.SourceComboBox.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance48.BackColor = System.Drawing.SystemColors.ControlLight
        Me.SourceComboBox.DisplayLayout.Override.TemplateAddRowAppearance = Appearance48
        Me.SourceComboBox.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.SourceComboBox.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.SourceComboBox.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.SourceComboBox.Location = New System.Drawing.Point(105, 147)
        Me.SourceComboBox.Name = "SourceComboBox"
        Me.SourceComboBox.Size = New System.Drawing.Size(150, 22)
        Me.SourceComboBox.TabIndex = 6
        Me.SourceComboBox.Text = "UltraCombo2"
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.AutoSize = True
        Me.TableLayoutPanel2.ColumnCount = 2
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.ExpectedWithinNUD, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.Label4, 1, 0)
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(102, 172)
        Me.TableLayoutPanel2.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 1
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(100, 30)
        Me.TableLayoutPanel2.TabIndex = 19
        '
        'ExpectedWithinNUD
        '
        Me.ExpectedWithinNUD.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.ExpectedWithinNUD.Location = New System.Drawing.Point(5, 5)
        Me.ExpectedWithinNUD.Margin = New System.Windows.Forms.Padding(5)
        Me.ExpectedWithinNUD.Name = "ExpectedWithinNUD"
        Me.ExpectedWithinNUD.Size = New System.Drawing.Size(40, 20)
        Me.ExpectedWithinNUD.TabIndex = 8
        '
        'Label4
        '
        Me.Label4.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(53, 8)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(31, 13)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = "Days"
        '
        'ShowSalesOpsCheckBox
        '
        Me.ShowSalesOpsCheckBox.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.ShowSalesOpsCheckBox.AutoSize = True
        Me.TableLayoutPanel1.SetColumnSpan(Me.ShowSalesOpsCheckBox, 2)
        Me.ShowSalesOpsCheckBox.Location = New System.Drawing.Point(5, 261)
        Me.ShowSalesOpsCheckBox.Margin = New System.Windows.Forms.Padding(5)
        Me.ShowSalesOpsCheckBox.Name = "ShowSalesOpsCheckBox"
        Me.ShowSalesOpsCheckBox.Size = New System.Drawing.Size(147, 17)
        Me.ShowSalesOpsCheckBox.TabIndex = 20
        Me.ShowSalesOpsCheckBox.Text = "Show Sales Opportunities"
        Me.ShowSalesOpsCheckBox.UseVisualStyleBackColor = True
        '
        'ProjectsSearchControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Name = "ProjectsSearchControl"
        Me.Controls.SetChildIndex(Me.TableLayoutPanel1, 0)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        CType(Me.StatusComboBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.StageComboBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepAssignComboBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SourceComboBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel2.PerformLayout()
        CType(Me.ExpectedWithinNUD, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents ContactIDLabel As Label
    Friend WithEvents DescriptionLabel As Label
    Friend WithEvents DateAfterLabel As Label
    Friend WithEvents DateBeforeLabel As Label
    Friend WithEvents CodeTextBox As TextBox
    Friend WithEvents NameTextBox As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents CompletedProjectsOnlyCheckBox As CheckBox
    Friend WithEvents ActiveProjectsOnlyCheckBox As CheckBox
    Friend WithEvents StatusComboBox As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents StageComboBox As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents RepAssignComboBox As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents SourceComboBox As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents TableLayoutPanel2 As TableLayoutPanel
    Friend WithEvents ExpectedWithinNUD As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label4 As Label
    Friend WithEvents ShowSalesOpsCheckBox As CheckBox
End Class
