<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DocumentsSearchControl
    Inherits Results.BaseSearchControl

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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim DateButton1 As Infragistics.Win.UltraWinSchedule.CalendarCombo.DateButton = New Infragistics.Win.UltraWinSchedule.CalendarCombo.DateButton()
        Dim DateButton2 As Infragistics.Win.UltraWinSchedule.CalendarCombo.DateButton = New Infragistics.Win.UltraWinSchedule.CalendarCombo.DateButton()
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
        Me.IDTextBox = New System.Windows.Forms.TextBox()
        Me.IDLabel = New System.Windows.Forms.Label()
        Me.DescriptionTextBox = New System.Windows.Forms.TextBox()
        Me.ContactIDTextBox = New System.Windows.Forms.TextBox()
        Me.DateBeforeLabel = New System.Windows.Forms.Label()
        Me.DateAfterLabel = New System.Windows.Forms.Label()
        Me.DescriptionLabel = New System.Windows.Forms.Label()
        Me.ContactIDLabel = New System.Windows.Forms.Label()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.DateAfterUCC = New Infragistics.Win.UltraWinSchedule.UltraCalendarCombo()
        Me.DateBeforeUCC = New Infragistics.Win.UltraWinSchedule.UltraCalendarCombo()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.OwnerComboBox = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.DateAfterUCC, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DateBeforeUCC, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.OwnerComboBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'IDTextBox
        '
        Me.IDTextBox.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.IDTextBox.Location = New System.Drawing.Point(105, 5)
        Me.IDTextBox.Margin = New System.Windows.Forms.Padding(5)
        Me.IDTextBox.Name = "IDTextBox"
        Me.IDTextBox.Size = New System.Drawing.Size(150, 20)
        Me.IDTextBox.TabIndex = 1
        '
        'IDLabel
        '
        Me.IDLabel.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.IDLabel.AutoSize = True
        Me.IDLabel.Location = New System.Drawing.Point(3, 8)
        Me.IDLabel.Name = "IDLabel"
        Me.IDLabel.Size = New System.Drawing.Size(73, 13)
        Me.IDLabel.TabIndex = 0
        Me.IDLabel.Text = "Document ID:"
        Me.IDLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'DescriptionTextBox
        '
        Me.DescriptionTextBox.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.DescriptionTextBox.Location = New System.Drawing.Point(105, 65)
        Me.DescriptionTextBox.Margin = New System.Windows.Forms.Padding(5)
        Me.DescriptionTextBox.Name = "DescriptionTextBox"
        Me.DescriptionTextBox.Size = New System.Drawing.Size(150, 20)
        Me.DescriptionTextBox.TabIndex = 3
        '
        'ContactIDTextBox
        '
        Me.ContactIDTextBox.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.ContactIDTextBox.Location = New System.Drawing.Point(105, 35)
        Me.ContactIDTextBox.Margin = New System.Windows.Forms.Padding(5)
        Me.ContactIDTextBox.Name = "ContactIDTextBox"
        Me.ContactIDTextBox.Size = New System.Drawing.Size(150, 20)
        Me.ContactIDTextBox.TabIndex = 2
        '
        'DateBeforeLabel
        '
        Me.DateBeforeLabel.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.DateBeforeLabel.AutoSize = True
        Me.DateBeforeLabel.Location = New System.Drawing.Point(3, 130)
        Me.DateBeforeLabel.Name = "DateBeforeLabel"
        Me.DateBeforeLabel.Size = New System.Drawing.Size(67, 13)
        Me.DateBeforeLabel.TabIndex = 4
        Me.DateBeforeLabel.Text = "Date Before:"
        '
        'DateAfterLabel
        '
        Me.DateAfterLabel.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.DateAfterLabel.AutoSize = True
        Me.DateAfterLabel.Location = New System.Drawing.Point(3, 99)
        Me.DateAfterLabel.Name = "DateAfterLabel"
        Me.DateAfterLabel.Size = New System.Drawing.Size(58, 13)
        Me.DateAfterLabel.TabIndex = 3
        Me.DateAfterLabel.Text = "Date After:"
        '
        'DescriptionLabel
        '
        Me.DescriptionLabel.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.DescriptionLabel.AutoSize = True
        Me.DescriptionLabel.Location = New System.Drawing.Point(3, 68)
        Me.DescriptionLabel.Name = "DescriptionLabel"
        Me.DescriptionLabel.Size = New System.Drawing.Size(63, 13)
        Me.DescriptionLabel.TabIndex = 2
        Me.DescriptionLabel.Text = "Description:"
        '
        'ContactIDLabel
        '
        Me.ContactIDLabel.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.ContactIDLabel.AutoSize = True
        Me.ContactIDLabel.Location = New System.Drawing.Point(3, 38)
        Me.ContactIDLabel.Name = "ContactIDLabel"
        Me.ContactIDLabel.Size = New System.Drawing.Size(61, 13)
        Me.ContactIDLabel.TabIndex = 1
        Me.ContactIDLabel.Text = "Contact ID:"
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 100.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.Controls.Add(Me.ContactIDLabel, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.DescriptionLabel, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.DateAfterLabel, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.DateBeforeLabel, 0, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.ContactIDTextBox, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.DescriptionTextBox, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.IDLabel, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.IDTextBox, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.DateAfterUCC, 1, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.DateBeforeUCC, 1, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.Label1, 0, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.OwnerComboBox, 1, 5)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 54)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 6
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(275, 185)
        Me.TableLayoutPanel1.TabIndex = 6
        '
        'DateAfterUCC
        '
        Me.DateAfterUCC.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.DateAfterUCC.DateButtons.Add(DateButton1)
        Me.DateAfterUCC.Format = "d"
        Me.DateAfterUCC.Location = New System.Drawing.Point(105, 95)
        Me.DateAfterUCC.Margin = New System.Windows.Forms.Padding(5)
        Me.DateAfterUCC.Name = "DateAfterUCC"
        Me.DateAfterUCC.NonAutoSizeHeight = 20
        Me.DateAfterUCC.Size = New System.Drawing.Size(150, 21)
        Me.DateAfterUCC.TabIndex = 4
        Me.DateAfterUCC.Value = ""
        '
        'DateBeforeUCC
        '
        Me.DateBeforeUCC.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.DateBeforeUCC.DateButtons.Add(DateButton2)
        Me.DateBeforeUCC.Format = "d"
        Me.DateBeforeUCC.Location = New System.Drawing.Point(105, 126)
        Me.DateBeforeUCC.Margin = New System.Windows.Forms.Padding(5)
        Me.DateBeforeUCC.Name = "DateBeforeUCC"
        Me.DateBeforeUCC.NonAutoSizeHeight = 21
        Me.DateBeforeUCC.Size = New System.Drawing.Size(150, 21)
        Me.DateBeforeUCC.TabIndex = 5
        Me.DateBeforeUCC.Value = ""
        '
        'Label1
        '
        Me.Label1.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(3, 162)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(41, 13)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "Owner:"
        '
        'OwnerComboBox
        '
        Me.OwnerComboBox.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.OwnerComboBox.CheckedListSettings.CheckStateMember = ""
        Appearance1.BackColor = System.Drawing.SystemColors.Window
        Appearance1.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.OwnerComboBox.DisplayLayout.Appearance = Appearance1
        Me.OwnerComboBox.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.OwnerComboBox.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance2.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance2.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance2.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance2.BorderColor = System.Drawing.SystemColors.Window
        Me.OwnerComboBox.DisplayLayout.GroupByBox.Appearance = Appearance2
        Appearance3.ForeColor = System.Drawing.SystemColors.GrayText
        Me.OwnerComboBox.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance3
        Me.OwnerComboBox.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance4.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance4.BackColor2 = System.Drawing.SystemColors.Control
        Appearance4.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance4.ForeColor = System.Drawing.SystemColors.GrayText
        Me.OwnerComboBox.DisplayLayout.GroupByBox.PromptAppearance = Appearance4
        Me.OwnerComboBox.DisplayLayout.MaxColScrollRegions = 1
        Me.OwnerComboBox.DisplayLayout.MaxRowScrollRegions = 1
        Appearance5.BackColor = System.Drawing.SystemColors.Window
        Appearance5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OwnerComboBox.DisplayLayout.Override.ActiveCellAppearance = Appearance5
        Appearance6.BackColor = System.Drawing.SystemColors.Highlight
        Appearance6.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.OwnerComboBox.DisplayLayout.Override.ActiveRowAppearance = Appearance6
        Me.OwnerComboBox.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.OwnerComboBox.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance7.BackColor = System.Drawing.SystemColors.Window
        Me.OwnerComboBox.DisplayLayout.Override.CardAreaAppearance = Appearance7
        Appearance8.BorderColor = System.Drawing.Color.Silver
        Appearance8.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.OwnerComboBox.DisplayLayout.Override.CellAppearance = Appearance8
        Me.OwnerComboBox.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.OwnerComboBox.DisplayLayout.Override.CellPadding = 0
        Appearance9.BackColor = System.Drawing.SystemColors.Control
        Appearance9.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance9.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance9.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance9.BorderColor = System.Drawing.SystemColors.Window
        Me.OwnerComboBox.DisplayLayout.Override.GroupByRowAppearance = Appearance9
        Appearance10.TextHAlignAsString = "Left"
        Me.OwnerComboBox.DisplayLayout.Override.HeaderAppearance = Appearance10
        Me.OwnerComboBox.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.OwnerComboBox.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance11.BackColor = System.Drawing.SystemColors.Window
        Appearance11.BorderColor = System.Drawing.Color.Silver
        Me.OwnerComboBox.DisplayLayout.Override.RowAppearance = Appearance11
        Me.OwnerComboBox.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance12.BackColor = System.Drawing.SystemColors.ControlLight
        Me.OwnerComboBox.DisplayLayout.Override.TemplateAddRowAppearance = Appearance12
        Me.OwnerComboBox.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.OwnerComboBox.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.OwnerComboBox.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.OwnerComboBox.Location = New System.Drawing.Point(105, 157)
        Me.OwnerComboBox.Margin = New System.Windows.Forms.Padding(5)
        Me.OwnerComboBox.Name = "OwnerComboBox"
        Me.OwnerComboBox.Size = New System.Drawing.Size(150, 22)
        Me.OwnerComboBox.TabIndex = 7
        Me.OwnerComboBox.Text = "UltraCombo1"
        '
        'DocumentsSearchControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Name = "DocumentsSearchControl"
        Me.Controls.SetChildIndex(Me.TableLayoutPanel1, 0)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        CType(Me.DateAfterUCC, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DateBeforeUCC, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.OwnerComboBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents IDTextBox As System.Windows.Forms.TextBox
    Friend WithEvents IDLabel As System.Windows.Forms.Label
    Friend WithEvents DescriptionTextBox As System.Windows.Forms.TextBox
    Friend WithEvents ContactIDTextBox As System.Windows.Forms.TextBox
    Friend WithEvents DateBeforeLabel As System.Windows.Forms.Label
    Friend WithEvents DateAfterLabel As System.Windows.Forms.Label
    Friend WithEvents DescriptionLabel As System.Windows.Forms.Label
    Friend WithEvents ContactIDLabel As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents DateAfterUCC As Infragistics.Win.UltraWinSchedule.UltraCalendarCombo
    Friend WithEvents DateBeforeUCC As Infragistics.Win.UltraWinSchedule.UltraCalendarCombo
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents OwnerComboBox As Infragistics.Win.UltraWinGrid.UltraCombo

End Class
