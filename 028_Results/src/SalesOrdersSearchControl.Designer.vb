<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SalesOrdersSearchControl
    Inherits Results.BaseSearchControl

    'UserControl overrides dispose to clean up the component list.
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
        Dim DateButton6 As Infragistics.Win.UltraWinSchedule.CalendarCombo.DateButton = New Infragistics.Win.UltraWinSchedule.CalendarCombo.DateButton()
        Dim DateButton7 As Infragistics.Win.UltraWinSchedule.CalendarCombo.DateButton = New Infragistics.Win.UltraWinSchedule.CalendarCombo.DateButton()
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
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.ContactIDLabel = New System.Windows.Forms.Label()
        Me.DescriptionLabel = New System.Windows.Forms.Label()
        Me.DateAfterLabel = New System.Windows.Forms.Label()
        Me.DateBeforeLabel = New System.Windows.Forms.Label()
        Me.QBIDTextBox = New System.Windows.Forms.TextBox()
        Me.DisplayNameTextBox = New System.Windows.Forms.TextBox()
        Me.IDLabel = New System.Windows.Forms.Label()
        Me.IDTextBox = New System.Windows.Forms.TextBox()
        Me.DateAfterUCC = New Infragistics.Win.UltraWinSchedule.UltraCalendarCombo()
        Me.DateBeforeUCC = New Infragistics.Win.UltraWinSchedule.UltraCalendarCombo()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.ContactIDTextBox = New System.Windows.Forms.TextBox()
        Me.OppCodeTextBox = New System.Windows.Forms.TextBox()
        Me.StatusComboBox = New System.Windows.Forms.ComboBox()
        Me.RemarksTextBox = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.SalesRepComboBox = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.DateAfterUCC, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DateBeforeUCC, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SalesRepComboBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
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
        Me.TableLayoutPanel1.Controls.Add(Me.QBIDTextBox, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.DisplayNameTextBox, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.IDLabel, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.IDTextBox, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.DateAfterUCC, 1, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.DateBeforeUCC, 1, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.Label1, 0, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.Label2, 0, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.Label3, 0, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.Label4, 0, 8)
        Me.TableLayoutPanel1.Controls.Add(Me.ContactIDTextBox, 1, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.OppCodeTextBox, 1, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.StatusComboBox, 1, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.RemarksTextBox, 1, 8)
        Me.TableLayoutPanel1.Controls.Add(Me.Label5, 0, 9)
        Me.TableLayoutPanel1.Controls.Add(Me.SalesRepComboBox, 1, 9)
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
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(275, 302)
        Me.TableLayoutPanel1.TabIndex = 7
        '
        'ContactIDLabel
        '
        Me.ContactIDLabel.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.ContactIDLabel.AutoSize = True
        Me.ContactIDLabel.Location = New System.Drawing.Point(3, 38)
        Me.ContactIDLabel.Name = "ContactIDLabel"
        Me.ContactIDLabel.Size = New System.Drawing.Size(93, 13)
        Me.ContactIDLabel.TabIndex = 1
        Me.ContactIDLabel.Text = "QB Sales Order #:"
        '
        'DescriptionLabel
        '
        Me.DescriptionLabel.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.DescriptionLabel.AutoSize = True
        Me.DescriptionLabel.Location = New System.Drawing.Point(3, 68)
        Me.DescriptionLabel.Name = "DescriptionLabel"
        Me.DescriptionLabel.Size = New System.Drawing.Size(75, 13)
        Me.DescriptionLabel.TabIndex = 2
        Me.DescriptionLabel.Text = "Display Name:"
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
        'QBIDTextBox
        '
        Me.QBIDTextBox.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.QBIDTextBox.Location = New System.Drawing.Point(105, 35)
        Me.QBIDTextBox.Margin = New System.Windows.Forms.Padding(5)
        Me.QBIDTextBox.Name = "QBIDTextBox"
        Me.QBIDTextBox.Size = New System.Drawing.Size(150, 20)
        Me.QBIDTextBox.TabIndex = 2
        '
        'DisplayNameTextBox
        '
        Me.DisplayNameTextBox.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.DisplayNameTextBox.Location = New System.Drawing.Point(105, 65)
        Me.DisplayNameTextBox.Margin = New System.Windows.Forms.Padding(5)
        Me.DisplayNameTextBox.Name = "DisplayNameTextBox"
        Me.DisplayNameTextBox.Size = New System.Drawing.Size(150, 20)
        Me.DisplayNameTextBox.TabIndex = 3
        '
        'IDLabel
        '
        Me.IDLabel.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.IDLabel.AutoSize = True
        Me.IDLabel.Location = New System.Drawing.Point(3, 8)
        Me.IDLabel.Name = "IDLabel"
        Me.IDLabel.Size = New System.Drawing.Size(75, 13)
        Me.IDLabel.TabIndex = 0
        Me.IDLabel.Text = "Sales Order #:"
        Me.IDLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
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
        'DateAfterUCC
        '
        Me.DateAfterUCC.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.DateAfterUCC.DateButtons.Add(DateButton6)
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
        Me.DateBeforeUCC.DateButtons.Add(DateButton7)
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
        Me.Label1.Location = New System.Drawing.Point(3, 160)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(61, 13)
        Me.Label1.TabIndex = 12
        Me.Label1.Text = "Contact ID:"
        '
        'Label2
        '
        Me.Label2.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(3, 190)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(81, 13)
        Me.Label2.TabIndex = 13
        Me.Label2.Text = "Proj/Opp Code:"
        '
        'Label3
        '
        Me.Label3.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(3, 221)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(40, 13)
        Me.Label3.TabIndex = 14
        Me.Label3.Text = "Status:"
        '
        'Label4
        '
        Me.Label4.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(3, 251)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(52, 13)
        Me.Label4.TabIndex = 15
        Me.Label4.Text = "Remarks:"
        '
        'ContactIDTextBox
        '
        Me.ContactIDTextBox.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.ContactIDTextBox.Location = New System.Drawing.Point(105, 157)
        Me.ContactIDTextBox.Margin = New System.Windows.Forms.Padding(5)
        Me.ContactIDTextBox.Name = "ContactIDTextBox"
        Me.ContactIDTextBox.Size = New System.Drawing.Size(150, 20)
        Me.ContactIDTextBox.TabIndex = 6
        '
        'OppCodeTextBox
        '
        Me.OppCodeTextBox.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.OppCodeTextBox.Location = New System.Drawing.Point(105, 187)
        Me.OppCodeTextBox.Margin = New System.Windows.Forms.Padding(5)
        Me.OppCodeTextBox.Name = "OppCodeTextBox"
        Me.OppCodeTextBox.Size = New System.Drawing.Size(150, 20)
        Me.OppCodeTextBox.TabIndex = 7
        '
        'StatusComboBox
        '
        Me.StatusComboBox.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.StatusComboBox.FormattingEnabled = True
        Me.StatusComboBox.ItemHeight = 13
        Me.StatusComboBox.Location = New System.Drawing.Point(105, 217)
        Me.StatusComboBox.Margin = New System.Windows.Forms.Padding(5)
        Me.StatusComboBox.Name = "StatusComboBox"
        Me.StatusComboBox.Size = New System.Drawing.Size(150, 21)
        Me.StatusComboBox.TabIndex = 18
        '
        'RemarksTextBox
        '
        Me.RemarksTextBox.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.RemarksTextBox.Location = New System.Drawing.Point(105, 248)
        Me.RemarksTextBox.Margin = New System.Windows.Forms.Padding(5)
        Me.RemarksTextBox.Name = "RemarksTextBox"
        Me.RemarksTextBox.Size = New System.Drawing.Size(150, 20)
        Me.RemarksTextBox.TabIndex = 9
        '
        'Label5
        '
        Me.Label5.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(3, 281)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(59, 13)
        Me.Label5.TabIndex = 19
        Me.Label5.Text = "Sales Rep:"
        '
        'SalesRepComboBox
        '
        Me.SalesRepComboBox.CheckedListSettings.CheckStateMember = ""
        Appearance1.BackColor = System.Drawing.SystemColors.Window
        Appearance1.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.SalesRepComboBox.DisplayLayout.Appearance = Appearance1
        Me.SalesRepComboBox.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.SalesRepComboBox.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance2.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance2.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance2.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance2.BorderColor = System.Drawing.SystemColors.Window
        Me.SalesRepComboBox.DisplayLayout.GroupByBox.Appearance = Appearance2
        Appearance3.ForeColor = System.Drawing.SystemColors.GrayText
        Me.SalesRepComboBox.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance3
        Me.SalesRepComboBox.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance4.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance4.BackColor2 = System.Drawing.SystemColors.Control
        Appearance4.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance4.ForeColor = System.Drawing.SystemColors.GrayText
        Me.SalesRepComboBox.DisplayLayout.GroupByBox.PromptAppearance = Appearance4
        Me.SalesRepComboBox.DisplayLayout.MaxColScrollRegions = 1
        Me.SalesRepComboBox.DisplayLayout.MaxRowScrollRegions = 1
        Appearance5.BackColor = System.Drawing.SystemColors.Window
        Appearance5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SalesRepComboBox.DisplayLayout.Override.ActiveCellAppearance = Appearance5
        Appearance6.BackColor = System.Drawing.SystemColors.Highlight
        Appearance6.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.SalesRepComboBox.DisplayLayout.Override.ActiveRowAppearance = Appearance6
        Me.SalesRepComboBox.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.SalesRepComboBox.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance7.BackColor = System.Drawing.SystemColors.Window
        Me.SalesRepComboBox.DisplayLayout.Override.CardAreaAppearance = Appearance7
        Appearance8.BorderColor = System.Drawing.Color.Silver
        Appearance8.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.SalesRepComboBox.DisplayLayout.Override.CellAppearance = Appearance8
        Me.SalesRepComboBox.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.SalesRepComboBox.DisplayLayout.Override.CellPadding = 0
        Appearance9.BackColor = System.Drawing.SystemColors.Control
        Appearance9.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance9.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance9.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance9.BorderColor = System.Drawing.SystemColors.Window
        Me.SalesRepComboBox.DisplayLayout.Override.GroupByRowAppearance = Appearance9
        Appearance10.TextHAlignAsString = "Left"
        Me.SalesRepComboBox.DisplayLayout.Override.HeaderAppearance = Appearance10
        Me.SalesRepComboBox.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.SalesRepComboBox.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance11.BackColor = System.Drawing.SystemColors.Window
        Appearance11.BorderColor = System.Drawing.Color.Silver
        Me.SalesRepComboBox.DisplayLayout.Override.RowAppearance = Appearance11
        Me.SalesRepComboBox.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance12.BackColor = System.Drawing.SystemColors.ControlLight
        Me.SalesRepComboBox.DisplayLayout.Override.TemplateAddRowAppearance = Appearance12
        Me.SalesRepComboBox.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.SalesRepComboBox.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.SalesRepComboBox.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.SalesRepComboBox.Location = New System.Drawing.Point(105, 278)
        Me.SalesRepComboBox.Margin = New System.Windows.Forms.Padding(5)
        Me.SalesRepComboBox.Name = "SalesRepComboBox"
        Me.SalesRepComboBox.Size = New System.Drawing.Size(150, 22)
        Me.SalesRepComboBox.TabIndex = 20
        Me.SalesRepComboBox.Text = "UltraCombo1"
        '
        'SalesOrdersSearchControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Name = "SalesOrdersSearchControl"
        Me.Controls.SetChildIndex(Me.TableLayoutPanel1, 0)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        CType(Me.DateAfterUCC, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DateBeforeUCC, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SalesRepComboBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents ContactIDLabel As System.Windows.Forms.Label
    Friend WithEvents DescriptionLabel As System.Windows.Forms.Label
    Friend WithEvents DateAfterLabel As System.Windows.Forms.Label
    Friend WithEvents DateBeforeLabel As System.Windows.Forms.Label
    Friend WithEvents QBIDTextBox As System.Windows.Forms.TextBox
    Friend WithEvents DisplayNameTextBox As System.Windows.Forms.TextBox
    Friend WithEvents IDLabel As System.Windows.Forms.Label
    Friend WithEvents IDTextBox As System.Windows.Forms.TextBox
    Friend WithEvents DateAfterUCC As Infragistics.Win.UltraWinSchedule.UltraCalendarCombo
    Friend WithEvents DateBeforeUCC As Infragistics.Win.UltraWinSchedule.UltraCalendarCombo
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents ContactIDTextBox As System.Windows.Forms.TextBox
    Friend WithEvents OppCodeTextBox As System.Windows.Forms.TextBox
    Friend WithEvents StatusComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents RemarksTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents SalesRepComboBox As Infragistics.Win.UltraWinGrid.UltraCombo
End Class
