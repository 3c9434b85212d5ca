<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LetterPropertiesForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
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
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance21 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance22 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance23 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance24 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.DocumentNameLabel = New System.Windows.Forms.Label()
        Me.CreatedTextBox = New System.Windows.Forms.TextBox()
        Me.CreatedLabel = New System.Windows.Forms.Label()
        Me.ModifiedLabel = New System.Windows.Forms.Label()
        Me.OwnerLabel = New System.Windows.Forms.Label()
        Me.ModifiedTextBox = New System.Windows.Forms.TextBox()
        Me.DescriptionTextBox = New System.Windows.Forms.TextBox()
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel()
        Me.PrivateCheckBox = New System.Windows.Forms.CheckBox()
        Me.OwnerCombo = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.DocumentTypeCombo = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.DocumentTypeLabel = New System.Windows.Forms.Label()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.PrivateLabel = New System.Windows.Forms.Label()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.TableLayoutPanel3.SuspendLayout()
        CType(Me.OwnerCombo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DocumentTypeCombo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.DocumentNameLabel, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.CreatedTextBox, 1, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.CreatedLabel, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.ModifiedLabel, 0, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.OwnerLabel, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.ModifiedTextBox, 1, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.DescriptionTextBox, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.TableLayoutPanel3, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.DocumentTypeCombo, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.DocumentTypeLabel, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.TableLayoutPanel2, 1, 5)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 6)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 6
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(430, 244)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'DocumentNameLabel
        '
        Me.DocumentNameLabel.AutoSize = True
        Me.DocumentNameLabel.Location = New System.Drawing.Point(3, 0)
        Me.DocumentNameLabel.Name = "DocumentNameLabel"
        Me.DocumentNameLabel.Size = New System.Drawing.Size(90, 13)
        Me.DocumentNameLabel.TabIndex = 0
        Me.DocumentNameLabel.Text = "Document Name:"
        '
        'CreatedTextBox
        '
        Me.CreatedTextBox.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.CreatedTextBox.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.CreatedTextBox.Location = New System.Drawing.Point(101, 154)
        Me.CreatedTextBox.Name = "CreatedTextBox"
        Me.CreatedTextBox.ReadOnly = True
        Me.CreatedTextBox.Size = New System.Drawing.Size(323, 13)
        Me.CreatedTextBox.TabIndex = 3
        Me.CreatedTextBox.TabStop = False
        '
        'CreatedLabel
        '
        Me.CreatedLabel.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.CreatedLabel.AutoSize = True
        Me.CreatedLabel.Location = New System.Drawing.Point(3, 154)
        Me.CreatedLabel.Name = "CreatedLabel"
        Me.CreatedLabel.Size = New System.Drawing.Size(47, 13)
        Me.CreatedLabel.TabIndex = 0
        Me.CreatedLabel.Text = "Created:"
        '
        'ModifiedLabel
        '
        Me.ModifiedLabel.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.ModifiedLabel.AutoSize = True
        Me.ModifiedLabel.Location = New System.Drawing.Point(3, 184)
        Me.ModifiedLabel.Name = "ModifiedLabel"
        Me.ModifiedLabel.Size = New System.Drawing.Size(51, 13)
        Me.ModifiedLabel.TabIndex = 0
        Me.ModifiedLabel.Text = "Updated:"
        '
        'OwnerLabel
        '
        Me.OwnerLabel.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.OwnerLabel.AutoSize = True
        Me.OwnerLabel.Location = New System.Drawing.Point(3, 124)
        Me.OwnerLabel.Name = "OwnerLabel"
        Me.OwnerLabel.Size = New System.Drawing.Size(41, 13)
        Me.OwnerLabel.TabIndex = 0
        Me.OwnerLabel.Text = "Owner:"
        '
        'ModifiedTextBox
        '
        Me.ModifiedTextBox.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.ModifiedTextBox.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.ModifiedTextBox.Location = New System.Drawing.Point(101, 184)
        Me.ModifiedTextBox.Name = "ModifiedTextBox"
        Me.ModifiedTextBox.ReadOnly = True
        Me.ModifiedTextBox.Size = New System.Drawing.Size(323, 13)
        Me.ModifiedTextBox.TabIndex = 6
        Me.ModifiedTextBox.TabStop = False
        '
        'DescriptionTextBox
        '
        Me.DescriptionTextBox.Location = New System.Drawing.Point(99, 3)
        Me.DescriptionTextBox.Margin = New System.Windows.Forms.Padding(3, 3, 12, 3)
        Me.DescriptionTextBox.MaxLength = 254
        Me.DescriptionTextBox.Multiline = True
        Me.DescriptionTextBox.Name = "DescriptionTextBox"
        Me.DescriptionTextBox.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.DescriptionTextBox.Size = New System.Drawing.Size(319, 80)
        Me.DescriptionTextBox.TabIndex = 1
        '
        'TableLayoutPanel3
        '
        Me.TableLayoutPanel3.ColumnCount = 2
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel3.Controls.Add(Me.PrivateCheckBox, 1, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.OwnerCombo, 0, 0)
        Me.TableLayoutPanel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel3.Location = New System.Drawing.Point(96, 116)
        Me.TableLayoutPanel3.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        Me.TableLayoutPanel3.RowCount = 1
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel3.Size = New System.Drawing.Size(334, 30)
        Me.TableLayoutPanel3.TabIndex = 12
        '
        'PrivateCheckBox
        '
        Me.PrivateCheckBox.AutoSize = True
        Me.PrivateCheckBox.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.PrivateCheckBox.Dock = System.Windows.Forms.DockStyle.Left
        Me.PrivateCheckBox.Location = New System.Drawing.Point(233, 3)
        Me.PrivateCheckBox.Name = "PrivateCheckBox"
        Me.PrivateCheckBox.Size = New System.Drawing.Size(59, 24)
        Me.PrivateCheckBox.TabIndex = 4
        Me.PrivateCheckBox.Text = "Private"
        Me.PrivateCheckBox.UseVisualStyleBackColor = True
        '
        'OwnerCombo
        '
        Me.OwnerCombo.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.OwnerCombo.CheckedListSettings.CheckStateMember = ""
        Appearance7.BackColor = System.Drawing.SystemColors.Window
        Appearance7.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.OwnerCombo.DisplayLayout.Appearance = Appearance7
        Me.OwnerCombo.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.OwnerCombo.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance8.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance8.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance8.BackGradientStyle = Infragistics.Win.GradientStyle.[Vertical]
        Appearance8.BorderColor = System.Drawing.SystemColors.Window
        Me.OwnerCombo.DisplayLayout.GroupByBox.Appearance = Appearance8
        Appearance9.ForeColor = System.Drawing.SystemColors.GrayText
        Me.OwnerCombo.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance9
        Me.OwnerCombo.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance10.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance10.BackColor2 = System.Drawing.SystemColors.Control
        Appearance10.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance10.ForeColor = System.Drawing.SystemColors.GrayText
        Me.OwnerCombo.DisplayLayout.GroupByBox.PromptAppearance = Appearance10
        Me.OwnerCombo.DisplayLayout.MaxColScrollRegions = 1
        Me.OwnerCombo.DisplayLayout.MaxRowScrollRegions = 1
        Appearance11.BackColor = System.Drawing.SystemColors.Window
        Appearance11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OwnerCombo.DisplayLayout.Override.ActiveCellAppearance = Appearance11
        Appearance12.BackColor = System.Drawing.SystemColors.Highlight
        Appearance12.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.OwnerCombo.DisplayLayout.Override.ActiveRowAppearance = Appearance12
        Me.OwnerCombo.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.OwnerCombo.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance13.BackColor = System.Drawing.SystemColors.Window
        Me.OwnerCombo.DisplayLayout.Override.CardAreaAppearance = Appearance13
        Appearance14.BorderColor = System.Drawing.Color.Silver
        Appearance14.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.OwnerCombo.DisplayLayout.Override.CellAppearance = Appearance14
        Me.OwnerCombo.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.OwnerCombo.DisplayLayout.Override.CellPadding = 0
        Appearance15.BackColor = System.Drawing.SystemColors.Control
        Appearance15.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance15.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance15.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance15.BorderColor = System.Drawing.SystemColors.Window
        Me.OwnerCombo.DisplayLayout.Override.GroupByRowAppearance = Appearance15
        Appearance16.TextHAlignAsString = "Left"
        Me.OwnerCombo.DisplayLayout.Override.HeaderAppearance = Appearance16
        Me.OwnerCombo.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.OwnerCombo.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance17.BackColor = System.Drawing.SystemColors.Window
        Appearance17.BorderColor = System.Drawing.Color.Silver
        Me.OwnerCombo.DisplayLayout.Override.RowAppearance = Appearance17
        Me.OwnerCombo.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance18.BackColor = System.Drawing.SystemColors.ControlLight
        Me.OwnerCombo.DisplayLayout.Override.TemplateAddRowAppearance = Appearance18
        Me.OwnerCombo.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.OwnerCombo.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.OwnerCombo.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.OwnerCombo.DropDownStyle = Infragistics.Win.UltraWinGrid.UltraComboStyle.DropDownList
        Me.OwnerCombo.Location = New System.Drawing.Point(3, 4)
        Me.OwnerCombo.Name = "OwnerCombo"
        Me.OwnerCombo.Size = New System.Drawing.Size(224, 22)
        Me.OwnerCombo.TabIndex = 3
        '
        'DocumentTypeCombo
        '
        Me.DocumentTypeCombo.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.DocumentTypeCombo.CheckedListSettings.CheckStateMember = ""
        Appearance19.BackColor = System.Drawing.SystemColors.Window
        Appearance19.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.DocumentTypeCombo.DisplayLayout.Appearance = Appearance19
        Me.DocumentTypeCombo.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.DocumentTypeCombo.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance20.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance20.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance20.BackGradientStyle = Infragistics.Win.GradientStyle.[Vertical]
        Appearance20.BorderColor = System.Drawing.SystemColors.Window
        Me.DocumentTypeCombo.DisplayLayout.GroupByBox.Appearance = Appearance20
        Appearance1.ForeColor = System.Drawing.SystemColors.GrayText
        Me.DocumentTypeCombo.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance1
        Me.DocumentTypeCombo.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance2.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance2.BackColor2 = System.Drawing.SystemColors.Control
        Appearance2.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance2.ForeColor = System.Drawing.SystemColors.GrayText
        Me.DocumentTypeCombo.DisplayLayout.GroupByBox.PromptAppearance = Appearance2
        Me.DocumentTypeCombo.DisplayLayout.MaxColScrollRegions = 1
        Me.DocumentTypeCombo.DisplayLayout.MaxRowScrollRegions = 1
        Appearance3.BackColor = System.Drawing.SystemColors.Window
        Appearance3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.DocumentTypeCombo.DisplayLayout.Override.ActiveCellAppearance = Appearance3
        Appearance4.BackColor = System.Drawing.SystemColors.Highlight
        Appearance4.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.DocumentTypeCombo.DisplayLayout.Override.ActiveRowAppearance = Appearance4
        Me.DocumentTypeCombo.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.DocumentTypeCombo.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance5.BackColor = System.Drawing.SystemColors.Window
        Me.DocumentTypeCombo.DisplayLayout.Override.CardAreaAppearance = Appearance5
        Appearance6.BorderColor = System.Drawing.Color.Silver
        Appearance6.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.DocumentTypeCombo.DisplayLayout.Override.CellAppearance = Appearance6
        Me.DocumentTypeCombo.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.DocumentTypeCombo.DisplayLayout.Override.CellPadding = 0
        Appearance21.BackColor = System.Drawing.SystemColors.Control
        Appearance21.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance21.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance21.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance21.BorderColor = System.Drawing.SystemColors.Window
        Me.DocumentTypeCombo.DisplayLayout.Override.GroupByRowAppearance = Appearance21
        Appearance22.TextHAlignAsString = "Left"
        Me.DocumentTypeCombo.DisplayLayout.Override.HeaderAppearance = Appearance22
        Me.DocumentTypeCombo.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.DocumentTypeCombo.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance23.BackColor = System.Drawing.SystemColors.Window
        Appearance23.BorderColor = System.Drawing.Color.Silver
        Me.DocumentTypeCombo.DisplayLayout.Override.RowAppearance = Appearance23
        Me.DocumentTypeCombo.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance24.BackColor = System.Drawing.SystemColors.ControlLight
        Me.DocumentTypeCombo.DisplayLayout.Override.TemplateAddRowAppearance = Appearance24
        Me.DocumentTypeCombo.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.DocumentTypeCombo.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.DocumentTypeCombo.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.DocumentTypeCombo.DropDownStyle = Infragistics.Win.UltraWinGrid.UltraComboStyle.DropDownList
        Me.DocumentTypeCombo.Location = New System.Drawing.Point(99, 90)
        Me.DocumentTypeCombo.Name = "DocumentTypeCombo"
        Me.DocumentTypeCombo.Size = New System.Drawing.Size(224, 22)
        Me.DocumentTypeCombo.TabIndex = 2
        '
        'DocumentTypeLabel
        '
        Me.DocumentTypeLabel.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.DocumentTypeLabel.AutoSize = True
        Me.DocumentTypeLabel.Location = New System.Drawing.Point(3, 94)
        Me.DocumentTypeLabel.Name = "DocumentTypeLabel"
        Me.DocumentTypeLabel.Size = New System.Drawing.Size(86, 13)
        Me.DocumentTypeLabel.TabIndex = 10
        Me.DocumentTypeLabel.Text = "Document Type:"
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.ColumnCount = 3
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel2.Controls.Add(Me.btnCancel, 2, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.btnOK, 1, 0)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(99, 209)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 1
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(328, 32)
        Me.TableLayoutPanel2.TabIndex = 12
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(245, 4)
        Me.btnCancel.Margin = New System.Windows.Forms.Padding(5, 3, 8, 3)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 6
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.btnOK.Location = New System.Drawing.Point(160, 4)
        Me.btnOK.Margin = New System.Windows.Forms.Padding(5, 3, 5, 3)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 5
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'PrivateLabel
        '
        Me.PrivateLabel.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.PrivateLabel.AutoSize = True
        Me.PrivateLabel.Location = New System.Drawing.Point(3, 226)
        Me.PrivateLabel.Name = "PrivateLabel"
        Me.PrivateLabel.Size = New System.Drawing.Size(43, 13)
        Me.PrivateLabel.TabIndex = 11
        Me.PrivateLabel.Text = "Private:"
        '
        'LetterPropertiesForm
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(430, 250)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.HelpButton = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "LetterPropertiesForm"
        Me.Padding = New System.Windows.Forms.Padding(0, 6, 0, 0)
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Edit Properties"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.TableLayoutPanel3.ResumeLayout(False)
        Me.TableLayoutPanel3.PerformLayout()
        CType(Me.OwnerCombo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DocumentTypeCombo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents DescriptionTextBox As System.Windows.Forms.TextBox
    Friend WithEvents DocumentNameLabel As System.Windows.Forms.Label
    Friend WithEvents CreatedTextBox As System.Windows.Forms.TextBox
    Friend WithEvents CreatedLabel As System.Windows.Forms.Label
    Friend WithEvents ModifiedLabel As System.Windows.Forms.Label
    Friend WithEvents OwnerLabel As System.Windows.Forms.Label
    Friend WithEvents ModifiedTextBox As System.Windows.Forms.TextBox
    Friend WithEvents DocumentTypeCombo As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents PrivateCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents DocumentTypeLabel As System.Windows.Forms.Label
    Friend WithEvents PrivateLabel As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutPanel3 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents OwnerCombo As Infragistics.Win.UltraWinGrid.UltraCombo

End Class
