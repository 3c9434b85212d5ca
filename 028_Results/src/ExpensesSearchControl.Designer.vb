<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ExpensesSearchControl
    Inherits Results.BaseSearchControl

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
        Dim DateButton1 As Infragistics.Win.UltraWinSchedule.CalendarCombo.DateButton = New Infragistics.Win.UltraWinSchedule.CalendarCombo.DateButton()
        Dim DateButton2 As Infragistics.Win.UltraWinSchedule.CalendarCombo.DateButton = New Infragistics.Win.UltraWinSchedule.CalendarCombo.DateButton()
        Dim Appearance28 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance58 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance259 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance260 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance261 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance262 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance263 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance264 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance268 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance267 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance265 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance266 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.DateAfterLabel = New System.Windows.Forms.Label()
        Me.DateBeforeLabel = New System.Windows.Forms.Label()
        Me.IDLabel = New System.Windows.Forms.Label()
        Me.PaidToTextBox = New System.Windows.Forms.TextBox()
        Me.DateAfterUCC = New Infragistics.Win.UltraWinSchedule.UltraCalendarCombo()
        Me.DateBeforeUCC = New Infragistics.Win.UltraWinSchedule.UltraCalendarCombo()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ExpenseByComboBox = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.DateAfterUCC, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DateBeforeUCC, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ExpenseByComboBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 100.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.Controls.Add(Me.DateAfterLabel, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.DateBeforeLabel, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.IDLabel, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.PaidToTextBox, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.DateAfterUCC, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.DateBeforeUCC, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.Label1, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.ExpenseByComboBox, 1, 3)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 54)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 4
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(275, 124)
        Me.TableLayoutPanel1.TabIndex = 7
        '
        'DateAfterLabel
        '
        Me.DateAfterLabel.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.DateAfterLabel.AutoSize = True
        Me.DateAfterLabel.Location = New System.Drawing.Point(3, 39)
        Me.DateAfterLabel.Name = "DateAfterLabel"
        Me.DateAfterLabel.Size = New System.Drawing.Size(58, 13)
        Me.DateAfterLabel.TabIndex = 3
        Me.DateAfterLabel.Text = "Date After:"
        '
        'DateBeforeLabel
        '
        Me.DateBeforeLabel.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.DateBeforeLabel.AutoSize = True
        Me.DateBeforeLabel.Location = New System.Drawing.Point(3, 70)
        Me.DateBeforeLabel.Name = "DateBeforeLabel"
        Me.DateBeforeLabel.Size = New System.Drawing.Size(67, 13)
        Me.DateBeforeLabel.TabIndex = 4
        Me.DateBeforeLabel.Text = "Date Before:"
        '
        'IDLabel
        '
        Me.IDLabel.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.IDLabel.AutoSize = True
        Me.IDLabel.Location = New System.Drawing.Point(3, 8)
        Me.IDLabel.Name = "IDLabel"
        Me.IDLabel.Size = New System.Drawing.Size(78, 13)
        Me.IDLabel.TabIndex = 0
        Me.IDLabel.Text = "Paid To Name:"
        Me.IDLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PaidToTextBox
        '
        Me.PaidToTextBox.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.PaidToTextBox.Location = New System.Drawing.Point(105, 5)
        Me.PaidToTextBox.Margin = New System.Windows.Forms.Padding(5)
        Me.PaidToTextBox.Name = "PaidToTextBox"
        Me.PaidToTextBox.Size = New System.Drawing.Size(150, 20)
        Me.PaidToTextBox.TabIndex = 1
        '
        'DateAfterUCC
        '
        Me.DateAfterUCC.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.DateAfterUCC.DateButtons.Add(DateButton1)
        Me.DateAfterUCC.Format = "d"
        Me.DateAfterUCC.Location = New System.Drawing.Point(105, 35)
        Me.DateAfterUCC.Margin = New System.Windows.Forms.Padding(5)
        Me.DateAfterUCC.Name = "DateAfterUCC"
        Me.DateAfterUCC.NonAutoSizeHeight = 20
        Me.DateAfterUCC.Size = New System.Drawing.Size(150, 21)
        Me.DateAfterUCC.TabIndex = 2
        Me.DateAfterUCC.Value = ""
        '
        'DateBeforeUCC
        '
        Me.DateBeforeUCC.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.DateBeforeUCC.DateButtons.Add(DateButton2)
        Me.DateBeforeUCC.Format = "d"
        Me.DateBeforeUCC.Location = New System.Drawing.Point(105, 66)
        Me.DateBeforeUCC.Margin = New System.Windows.Forms.Padding(5)
        Me.DateBeforeUCC.Name = "DateBeforeUCC"
        Me.DateBeforeUCC.NonAutoSizeHeight = 21
        Me.DateBeforeUCC.Size = New System.Drawing.Size(150, 21)
        Me.DateBeforeUCC.TabIndex = 3
        Me.DateBeforeUCC.Value = ""
        '
        'Label1
        '
        Me.Label1.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(3, 101)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(66, 13)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Expense By:"
        '
        'ExpenseByComboBox
        '
        Me.ExpenseByComboBox.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.ExpenseByComboBox.CheckedListSettings.CheckStateMember = ""
        Appearance28.BackColor = System.Drawing.SystemColors.Window
        Appearance28.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.ExpenseByComboBox.DisplayLayout.Appearance = Appearance28
        Me.ExpenseByComboBox.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.ExpenseByComboBox.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance58.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance58.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance58.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance58.BorderColor = System.Drawing.SystemColors.Window
        Me.ExpenseByComboBox.DisplayLayout.GroupByBox.Appearance = Appearance58
        Appearance259.ForeColor = System.Drawing.SystemColors.GrayText
        Me.ExpenseByComboBox.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance259
        Me.ExpenseByComboBox.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance260.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance260.BackColor2 = System.Drawing.SystemColors.Control
        Appearance260.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance260.ForeColor = System.Drawing.SystemColors.GrayText
        Me.ExpenseByComboBox.DisplayLayout.GroupByBox.PromptAppearance = Appearance260
        Me.ExpenseByComboBox.DisplayLayout.MaxColScrollRegions = 1
        Me.ExpenseByComboBox.DisplayLayout.MaxRowScrollRegions = 1
        Appearance261.BackColor = System.Drawing.SystemColors.Window
        Appearance261.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ExpenseByComboBox.DisplayLayout.Override.ActiveCellAppearance = Appearance261
        Appearance262.BackColor = System.Drawing.SystemColors.Highlight
        Appearance262.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.ExpenseByComboBox.DisplayLayout.Override.ActiveRowAppearance = Appearance262
        Me.ExpenseByComboBox.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.ExpenseByComboBox.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance263.BackColor = System.Drawing.SystemColors.Window
        Me.ExpenseByComboBox.DisplayLayout.Override.CardAreaAppearance = Appearance263
        Appearance264.BorderColor = System.Drawing.Color.Silver
        Appearance264.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.ExpenseByComboBox.DisplayLayout.Override.CellAppearance = Appearance264
        Me.ExpenseByComboBox.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.ExpenseByComboBox.DisplayLayout.Override.CellPadding = 0
        Appearance268.BackColor = System.Drawing.SystemColors.Control
        Appearance268.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance268.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance268.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance268.BorderColor = System.Drawing.SystemColors.Window
        Me.ExpenseByComboBox.DisplayLayout.Override.GroupByRowAppearance = Appearance268
        Appearance267.TextHAlignAsString = "Left"
        Me.ExpenseByComboBox.DisplayLayout.Override.HeaderAppearance = Appearance267
        Me.ExpenseByComboBox.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.ExpenseByComboBox.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance265.BackColor = System.Drawing.SystemColors.Window
        Appearance265.BorderColor = System.Drawing.Color.Silver
        Me.ExpenseByComboBox.DisplayLayout.Override.RowAppearance = Appearance265
        Me.ExpenseByComboBox.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance266.BackColor = System.Drawing.SystemColors.ControlLight
        Me.ExpenseByComboBox.DisplayLayout.Override.TemplateAddRowAppearance = Appearance266
        Me.ExpenseByComboBox.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.ExpenseByComboBox.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.ExpenseByComboBox.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.ExpenseByComboBox.Location = New System.Drawing.Point(105, 97)
        Me.ExpenseByComboBox.Margin = New System.Windows.Forms.Padding(5)
        Me.ExpenseByComboBox.Name = "ExpenseByComboBox"
        Me.ExpenseByComboBox.Size = New System.Drawing.Size(150, 22)
        Me.ExpenseByComboBox.TabIndex = 6
        Me.ExpenseByComboBox.Text = "UltraCombo1"
        '
        'ExpensesSearchControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Name = "ExpensesSearchControl"
        Me.Controls.SetChildIndex(Me.TableLayoutPanel1, 0)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        CType(Me.DateAfterUCC, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DateBeforeUCC, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ExpenseByComboBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents DateAfterLabel As System.Windows.Forms.Label
    Friend WithEvents DateBeforeLabel As System.Windows.Forms.Label
    Friend WithEvents IDLabel As System.Windows.Forms.Label
    Friend WithEvents PaidToTextBox As System.Windows.Forms.TextBox
    Friend WithEvents DateAfterUCC As Infragistics.Win.UltraWinSchedule.UltraCalendarCombo
    Friend WithEvents DateBeforeUCC As Infragistics.Win.UltraWinSchedule.UltraCalendarCombo
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ExpenseByComboBox As Infragistics.Win.UltraWinGrid.UltraCombo

End Class
