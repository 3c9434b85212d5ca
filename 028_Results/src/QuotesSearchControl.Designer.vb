<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class QuotesSearchControl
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
        Dim DateButton1 As Infragistics.Win.UltraWinSchedule.CalendarCombo.DateButton = New Infragistics.Win.UltraWinSchedule.CalendarCombo.DateButton()
        Dim DateButton2 As Infragistics.Win.UltraWinSchedule.CalendarCombo.DateButton = New Infragistics.Win.UltraWinSchedule.CalendarCombo.DateButton()
        Dim Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance13 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance12 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance11 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance14 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance16 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance18 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance17 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance15 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance22 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance20 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance19 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.DateBeforeUCC = New Infragistics.Win.UltraWinSchedule.UltraCalendarCombo()
        Me.DateAfterUCC = New Infragistics.Win.UltraWinSchedule.UltraCalendarCombo()
        Me.DisplayNameTextBox = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.QuoteNumberTextBox = New System.Windows.Forms.TextBox()
        Me.OppCodeTextBox = New System.Windows.Forms.TextBox()
        Me.RemarksTextBox = New System.Windows.Forms.TextBox()
        Me.SalesRepComboBox = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.DateBeforeUCC, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DateAfterUCC, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SalesRepComboBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(3, 40)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(63, 13)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "And Before:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.AutoSize = True
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 100.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.Controls.Add(Me.DateBeforeUCC, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.DateAfterUCC, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.DisplayNameTextBox, 1, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.Label5, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.Label4, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.Label2, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Label1, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Label3, 0, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.Label6, 0, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.Label7, 0, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.QuoteNumberTextBox, 1, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.OppCodeTextBox, 1, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.RemarksTextBox, 1, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.SalesRepComboBox, 1, 2)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 54)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 7
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(275, 214)
        Me.TableLayoutPanel1.TabIndex = 10
        '
        'DateBeforeUCC
        '
        Me.DateBeforeUCC.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.DateBeforeUCC.DateButtons.Add(DateButton1)
        Me.DateBeforeUCC.Format = "d"
        Me.DateBeforeUCC.Location = New System.Drawing.Point(105, 36)
        Me.DateBeforeUCC.Margin = New System.Windows.Forms.Padding(5)
        Me.DateBeforeUCC.Name = "DateBeforeUCC"
        Me.DateBeforeUCC.NonAutoSizeHeight = 20
        Me.DateBeforeUCC.Size = New System.Drawing.Size(150, 21)
        Me.DateBeforeUCC.TabIndex = 2
        Me.DateBeforeUCC.Value = ""
        '
        'DateAfterUCC
        '
        Me.DateAfterUCC.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.DateAfterUCC.DateButtons.Add(DateButton2)
        Me.DateAfterUCC.Format = "d"
        Me.DateAfterUCC.Location = New System.Drawing.Point(105, 5)
        Me.DateAfterUCC.Margin = New System.Windows.Forms.Padding(5)
        Me.DateAfterUCC.Name = "DateAfterUCC"
        Me.DateAfterUCC.NonAutoSizeHeight = 20
        Me.DateAfterUCC.Size = New System.Drawing.Size(150, 21)
        Me.DateAfterUCC.TabIndex = 1
        Me.DateAfterUCC.Value = ""
        '
        'DisplayNameTextBox
        '
        Me.DisplayNameTextBox.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.DisplayNameTextBox.Location = New System.Drawing.Point(105, 99)
        Me.DisplayNameTextBox.Margin = New System.Windows.Forms.Padding(5)
        Me.DisplayNameTextBox.Name = "DisplayNameTextBox"
        Me.DisplayNameTextBox.Size = New System.Drawing.Size(150, 20)
        Me.DisplayNameTextBox.TabIndex = 4
        '
        'Label5
        '
        Me.Label5.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(3, 102)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(75, 13)
        Me.Label5.TabIndex = 12
        Me.Label5.Text = "Display Name:"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label4
        '
        Me.Label4.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(3, 71)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(59, 13)
        Me.Label4.TabIndex = 11
        Me.Label4.Text = "Sales Rep:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(3, 9)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(90, 13)
        Me.Label2.TabIndex = 11
        Me.Label2.Text = "Quote Date After:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(3, 132)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(87, 13)
        Me.Label3.TabIndex = 13
        Me.Label3.Text = "Results Quote #:"
        '
        'Label6
        '
        Me.Label6.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(3, 162)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(61, 13)
        Me.Label6.TabIndex = 14
        Me.Label6.Text = "Opp. Code:"
        '
        'Label7
        '
        Me.Label7.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(3, 192)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(52, 13)
        Me.Label7.TabIndex = 15
        Me.Label7.Text = "Remarks:"
        '
        'QuoteNumberTextBox
        '
        Me.QuoteNumberTextBox.Location = New System.Drawing.Point(105, 129)
        Me.QuoteNumberTextBox.Margin = New System.Windows.Forms.Padding(5)
        Me.QuoteNumberTextBox.Name = "QuoteNumberTextBox"
        Me.QuoteNumberTextBox.Size = New System.Drawing.Size(150, 20)
        Me.QuoteNumberTextBox.TabIndex = 5
        '
        'OppCodeTextBox
        '
        Me.OppCodeTextBox.Location = New System.Drawing.Point(105, 159)
        Me.OppCodeTextBox.Margin = New System.Windows.Forms.Padding(5)
        Me.OppCodeTextBox.Name = "OppCodeTextBox"
        Me.OppCodeTextBox.Size = New System.Drawing.Size(150, 20)
        Me.OppCodeTextBox.TabIndex = 6
        '
        'RemarksTextBox
        '
        Me.RemarksTextBox.Location = New System.Drawing.Point(105, 189)
        Me.RemarksTextBox.Margin = New System.Windows.Forms.Padding(5)
        Me.RemarksTextBox.Name = "RemarksTextBox"
        Me.RemarksTextBox.Size = New System.Drawing.Size(150, 20)
        Me.RemarksTextBox.TabIndex = 7
        '
        'SalesRepComboBox
        '
        Me.SalesRepComboBox.CheckedListSettings.CheckStateMember = ""
        Appearance9.BackColor = System.Drawing.SystemColors.Window
        Appearance9.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.SalesRepComboBox.DisplayLayout.Appearance = Appearance9
        Me.SalesRepComboBox.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.SalesRepComboBox.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance13.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance13.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance13.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance13.BorderColor = System.Drawing.SystemColors.Window
        Me.SalesRepComboBox.DisplayLayout.GroupByBox.Appearance = Appearance13
        Appearance12.ForeColor = System.Drawing.SystemColors.GrayText
        Me.SalesRepComboBox.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance12
        Me.SalesRepComboBox.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance11.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance11.BackColor2 = System.Drawing.SystemColors.Control
        Appearance11.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance11.ForeColor = System.Drawing.SystemColors.GrayText
        Me.SalesRepComboBox.DisplayLayout.GroupByBox.PromptAppearance = Appearance11
        Me.SalesRepComboBox.DisplayLayout.MaxColScrollRegions = 1
        Me.SalesRepComboBox.DisplayLayout.MaxRowScrollRegions = 1
        Appearance14.BackColor = System.Drawing.SystemColors.Window
        Appearance14.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SalesRepComboBox.DisplayLayout.Override.ActiveCellAppearance = Appearance14
        Appearance16.BackColor = System.Drawing.SystemColors.Highlight
        Appearance16.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.SalesRepComboBox.DisplayLayout.Override.ActiveRowAppearance = Appearance16
        Me.SalesRepComboBox.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.SalesRepComboBox.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance18.BackColor = System.Drawing.SystemColors.Window
        Me.SalesRepComboBox.DisplayLayout.Override.CardAreaAppearance = Appearance18
        Appearance17.BorderColor = System.Drawing.Color.Silver
        Appearance17.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.SalesRepComboBox.DisplayLayout.Override.CellAppearance = Appearance17
        Me.SalesRepComboBox.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.SalesRepComboBox.DisplayLayout.Override.CellPadding = 0
        Appearance15.BackColor = System.Drawing.SystemColors.Control
        Appearance15.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance15.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance15.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance15.BorderColor = System.Drawing.SystemColors.Window
        Me.SalesRepComboBox.DisplayLayout.Override.GroupByRowAppearance = Appearance15
        Appearance22.TextHAlignAsString = "Left"
        Me.SalesRepComboBox.DisplayLayout.Override.HeaderAppearance = Appearance22
        Me.SalesRepComboBox.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.SalesRepComboBox.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.XPThemed
        Appearance20.BackColor = System.Drawing.SystemColors.Window
        Appearance20.BorderColor = System.Drawing.Color.Silver
        Me.SalesRepComboBox.DisplayLayout.Override.RowAppearance = Appearance20
        Me.SalesRepComboBox.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance19.BackColor = System.Drawing.SystemColors.ControlLight
        Me.SalesRepComboBox.DisplayLayout.Override.TemplateAddRowAppearance = Appearance19
        Me.SalesRepComboBox.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.SalesRepComboBox.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.SalesRepComboBox.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.SalesRepComboBox.Location = New System.Drawing.Point(105, 67)
        Me.SalesRepComboBox.Margin = New System.Windows.Forms.Padding(5)
        Me.SalesRepComboBox.Name = "SalesRepComboBox"
        Me.SalesRepComboBox.Size = New System.Drawing.Size(150, 22)
        Me.SalesRepComboBox.TabIndex = 3
        Me.SalesRepComboBox.Text = "UltraCombo1"
        '
        'QuotesSearchControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Name = "QuotesSearchControl"
        Me.Controls.SetChildIndex(Me.TableLayoutPanel1, 0)
        Me.TableLayoutPanel1.ResumeLayout(false)
        Me.TableLayoutPanel1.PerformLayout
        CType(Me.DateBeforeUCC,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.DateAfterUCC,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.SalesRepComboBox,System.ComponentModel.ISupportInitialize).EndInit
        Me.ResumeLayout(false)
        Me.PerformLayout

End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents DisplayNameTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents QuoteNumberTextBox As System.Windows.Forms.TextBox
    Friend WithEvents OppCodeTextBox As System.Windows.Forms.TextBox
    Friend WithEvents RemarksTextBox As System.Windows.Forms.TextBox
    Friend WithEvents DateBeforeUCC As Infragistics.Win.UltraWinSchedule.UltraCalendarCombo
    Friend WithEvents DateAfterUCC As Infragistics.Win.UltraWinSchedule.UltraCalendarCombo
    Friend WithEvents SalesRepComboBox As Infragistics.Win.UltraWinGrid.UltraCombo
End Class
