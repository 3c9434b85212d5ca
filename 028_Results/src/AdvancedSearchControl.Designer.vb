<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AdvancedSearchControl
    Inherits Results.BaseSearchControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance21 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance13 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance14 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance15 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance16 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance19 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance20 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance23 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance17 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance18 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.NamedSearchButton = New System.Windows.Forms.Button()
        Me.NamedSearchComboBox = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.NamedSearchLabel = New System.Windows.Forms.Label()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        CType(Me.NamedSearchComboBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'NamedSearchButton
        '
        Me.NamedSearchButton.AutoSize = True
        Me.NamedSearchButton.Location = New System.Drawing.Point(93, 42)
        Me.NamedSearchButton.Margin = New System.Windows.Forms.Padding(5, 10, 5, 10)
        Me.NamedSearchButton.Name = "NamedSearchButton"
        Me.NamedSearchButton.Size = New System.Drawing.Size(142, 23)
        Me.NamedSearchButton.TabIndex = 2
        Me.NamedSearchButton.Text = "Maintain Named Searches"
        Me.NamedSearchButton.UseVisualStyleBackColor = True
        '
        'NamedSearchComboBox
        '
        Me.NamedSearchComboBox.CheckedListSettings.CheckStateMember = ""
        Appearance1.BackColor = System.Drawing.SystemColors.Window
        Appearance1.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.NamedSearchComboBox.DisplayLayout.Appearance = Appearance1
        Me.NamedSearchComboBox.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.NamedSearchComboBox.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance21.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance21.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance21.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance21.BorderColor = System.Drawing.SystemColors.Window
        Me.NamedSearchComboBox.DisplayLayout.GroupByBox.Appearance = Appearance21
        Appearance13.ForeColor = System.Drawing.SystemColors.GrayText
        Me.NamedSearchComboBox.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance13
        Me.NamedSearchComboBox.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance14.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance14.BackColor2 = System.Drawing.SystemColors.Control
        Appearance14.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance14.ForeColor = System.Drawing.SystemColors.GrayText
        Me.NamedSearchComboBox.DisplayLayout.GroupByBox.PromptAppearance = Appearance14
        Me.NamedSearchComboBox.DisplayLayout.MaxColScrollRegions = 1
        Me.NamedSearchComboBox.DisplayLayout.MaxRowScrollRegions = 1
        Appearance15.BackColor = System.Drawing.SystemColors.Window
        Appearance15.ForeColor = System.Drawing.SystemColors.ControlText
        Me.NamedSearchComboBox.DisplayLayout.Override.ActiveCellAppearance = Appearance15
        Appearance16.BackColor = System.Drawing.SystemColors.Highlight
        Appearance16.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.NamedSearchComboBox.DisplayLayout.Override.ActiveRowAppearance = Appearance16
        Me.NamedSearchComboBox.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.NamedSearchComboBox.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance19.BackColor = System.Drawing.SystemColors.Window
        Me.NamedSearchComboBox.DisplayLayout.Override.CardAreaAppearance = Appearance19
        Appearance9.BorderColor = System.Drawing.Color.Silver
        Appearance9.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.NamedSearchComboBox.DisplayLayout.Override.CellAppearance = Appearance9
        Me.NamedSearchComboBox.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect
        Me.NamedSearchComboBox.DisplayLayout.Override.CellPadding = 0
        Appearance20.BackColor = System.Drawing.SystemColors.Control
        Appearance20.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance20.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance20.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance20.BorderColor = System.Drawing.SystemColors.Window
        Me.NamedSearchComboBox.DisplayLayout.Override.GroupByRowAppearance = Appearance20
        Appearance23.TextHAlignAsString = "Left"
        Me.NamedSearchComboBox.DisplayLayout.Override.HeaderAppearance = Appearance23
        Me.NamedSearchComboBox.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortSingle
        Me.NamedSearchComboBox.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance17.BackColor = System.Drawing.SystemColors.Window
        Appearance17.BorderColor = System.Drawing.Color.Silver
        Me.NamedSearchComboBox.DisplayLayout.Override.RowAppearance = Appearance17
        Me.NamedSearchComboBox.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance18.BackColor = System.Drawing.SystemColors.ControlLight
        Me.NamedSearchComboBox.DisplayLayout.Override.TemplateAddRowAppearance = Appearance18
        Me.NamedSearchComboBox.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.NamedSearchComboBox.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.NamedSearchComboBox.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.NamedSearchComboBox.Location = New System.Drawing.Point(93, 5)
        Me.NamedSearchComboBox.Margin = New System.Windows.Forms.Padding(5)
        Me.NamedSearchComboBox.MinimumSize = New System.Drawing.Size(168, 22)
        Me.NamedSearchComboBox.Name = "NamedSearchComboBox"
        Me.NamedSearchComboBox.Size = New System.Drawing.Size(168, 22)
        Me.NamedSearchComboBox.TabIndex = 1
        '
        'NamedSearchLabel
        '
        Me.NamedSearchLabel.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.NamedSearchLabel.AutoSize = True
        Me.NamedSearchLabel.Location = New System.Drawing.Point(3, 9)
        Me.NamedSearchLabel.Name = "NamedSearchLabel"
        Me.NamedSearchLabel.Size = New System.Drawing.Size(81, 13)
        Me.NamedSearchLabel.TabIndex = 4
        Me.NamedSearchLabel.Text = "Named Search:"
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.AutoSize = True
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 88.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.Controls.Add(Me.NamedSearchLabel, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.NamedSearchButton, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.NamedSearchComboBox, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(8, 55)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 2
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(266, 75)
        Me.TableLayoutPanel1.TabIndex = 1
        '
        'AdvancedSearchControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Name = "AdvancedSearchControl"
        Me.Size = New System.Drawing.Size(275, 503)
        Me.Controls.SetChildIndex(Me.TableLayoutPanel1, 0)
        CType(Me.NamedSearchComboBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents NamedSearchButton As System.Windows.Forms.Button
    Friend WithEvents NamedSearchComboBox As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents NamedSearchLabel As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel

End Class
