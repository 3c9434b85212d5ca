<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PurchaseOrdersSearchControl
    Inherits BaseSearchControl

    'Form overrides dispose to clean up the component list.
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
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.DateBeforeUCC = New Infragistics.Win.UltraWinSchedule.UltraCalendarCombo()
        Me.DateAfterUCC = New Infragistics.Win.UltraWinSchedule.UltraCalendarCombo()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.IDTextBox = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.QBPOIDTextBox = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.VendorDisplayNameTextBox = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.VendorIDTextBox = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.StatusComboBox = New System.Windows.Forms.ComboBox()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.DateBeforeUCC, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DateAfterUCC, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.AutoScroll = True
        Me.TableLayoutPanel1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 100.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.Controls.Add(Me.DateBeforeUCC, 1, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.DateAfterUCC, 1, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.Label1, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.IDTextBox, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Label2, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.QBPOIDTextBox, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Label3, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.VendorDisplayNameTextBox, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.Label4, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.Label5, 0, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.Label6, 0, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.VendorIDTextBox, 1, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.Label7, 0, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.StatusComboBox, 1, 6)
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
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(269, 213)
        Me.TableLayoutPanel1.TabIndex = 11
        '
        'DateBeforeUCC
        '
        Me.DateBeforeUCC.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.DateBeforeUCC.DateButtons.Add(DateButton1)
        Me.DateBeforeUCC.Format = "d"
        Me.DateBeforeUCC.Location = New System.Drawing.Point(105, 126)
        Me.DateBeforeUCC.Margin = New System.Windows.Forms.Padding(5)
        Me.DateBeforeUCC.Name = "DateBeforeUCC"
        Me.DateBeforeUCC.NonAutoSizeHeight = 20
        Me.DateBeforeUCC.Size = New System.Drawing.Size(150, 21)
        Me.DateBeforeUCC.TabIndex = 5
        Me.DateBeforeUCC.Value = ""
        '
        'DateAfterUCC
        '
        Me.DateAfterUCC.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.DateAfterUCC.DateButtons.Add(DateButton2)
        Me.DateAfterUCC.Format = "d"
        Me.DateAfterUCC.Location = New System.Drawing.Point(105, 95)
        Me.DateAfterUCC.Margin = New System.Windows.Forms.Padding(5)
        Me.DateAfterUCC.Name = "DateAfterUCC"
        Me.DateAfterUCC.NonAutoSizeHeight = 20
        Me.DateAfterUCC.Size = New System.Drawing.Size(150, 21)
        Me.DateAfterUCC.TabIndex = 4
        Me.DateAfterUCC.Value = ""
        '
        'Label1
        '
        Me.Label1.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(3, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(94, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Purchase Order #:"
        '
        'IDTextBox
        '
        Me.IDTextBox.Location = New System.Drawing.Point(105, 5)
        Me.IDTextBox.Margin = New System.Windows.Forms.Padding(5)
        Me.IDTextBox.Name = "IDTextBox"
        Me.IDTextBox.Size = New System.Drawing.Size(150, 20)
        Me.IDTextBox.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(3, 38)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(59, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "QB P.O. #:"
        '
        'QBPOIDTextBox
        '
        Me.QBPOIDTextBox.Location = New System.Drawing.Point(105, 35)
        Me.QBPOIDTextBox.Margin = New System.Windows.Forms.Padding(5)
        Me.QBPOIDTextBox.Name = "QBPOIDTextBox"
        Me.QBPOIDTextBox.Size = New System.Drawing.Size(150, 20)
        Me.QBPOIDTextBox.TabIndex = 2
        '
        'Label3
        '
        Me.Label3.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(3, 62)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(81, 26)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Vendor Display Name:"
        '
        'VendorDisplayNameTextBox
        '
        Me.VendorDisplayNameTextBox.Location = New System.Drawing.Point(105, 65)
        Me.VendorDisplayNameTextBox.Margin = New System.Windows.Forms.Padding(5)
        Me.VendorDisplayNameTextBox.Name = "VendorDisplayNameTextBox"
        Me.VendorDisplayNameTextBox.Size = New System.Drawing.Size(150, 20)
        Me.VendorDisplayNameTextBox.TabIndex = 3
        '
        'Label4
        '
        Me.Label4.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(3, 99)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(79, 13)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "P.O. Date After"
        '
        'Label5
        '
        Me.Label5.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(3, 130)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(91, 13)
        Me.Label5.TabIndex = 12
        Me.Label5.Text = "P.O. Date Before:"
        '
        'Label6
        '
        Me.Label6.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(3, 160)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(58, 13)
        Me.Label6.TabIndex = 14
        Me.Label6.Text = "Vendor ID:"
        '
        'VendorIDTextBox
        '
        Me.VendorIDTextBox.Location = New System.Drawing.Point(105, 157)
        Me.VendorIDTextBox.Margin = New System.Windows.Forms.Padding(5)
        Me.VendorIDTextBox.Name = "VendorIDTextBox"
        Me.VendorIDTextBox.Size = New System.Drawing.Size(150, 20)
        Me.VendorIDTextBox.TabIndex = 6
        '
        'Label7
        '
        Me.Label7.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label7.Location = New System.Drawing.Point(3, 191)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(40, 13)
        Me.Label7.TabIndex = 16
        Me.Label7.Text = "Status:"
        '
        'StatusComboBox
        '
        Me.StatusComboBox.FormattingEnabled = True
        Me.StatusComboBox.Location = New System.Drawing.Point(105, 187)
        Me.StatusComboBox.Margin = New System.Windows.Forms.Padding(5)
        Me.StatusComboBox.Name = "StatusComboBox"
        Me.StatusComboBox.Size = New System.Drawing.Size(150, 21)
        Me.StatusComboBox.TabIndex = 7
        '
        'PurchaseOrdersSearchControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Name = "PurchaseOrdersSearchControl"
        Me.Size = New System.Drawing.Size(269, 722)
        Me.Controls.SetChildIndex(Me.TableLayoutPanel1, 0)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        CType(Me.DateBeforeUCC, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DateAfterUCC, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents IDTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents QBPOIDTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents VendorDisplayNameTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents DateAfterUCC As Infragistics.Win.UltraWinSchedule.UltraCalendarCombo
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents DateBeforeUCC As Infragistics.Win.UltraWinSchedule.UltraCalendarCombo
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents VendorIDTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents StatusComboBox As System.Windows.Forms.ComboBox
End Class
