<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PaymentsSearchControl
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
        Dim DateButton3 As Infragistics.Win.UltraWinSchedule.CalendarCombo.DateButton = New Infragistics.Win.UltraWinSchedule.CalendarCombo.DateButton()
        Dim DateButton4 As Infragistics.Win.UltraWinSchedule.CalendarCombo.DateButton = New Infragistics.Win.UltraWinSchedule.CalendarCombo.DateButton()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.DateBeforeUCC = New Infragistics.Win.UltraWinSchedule.UltraCalendarCombo()
        Me.DateAfterUCC = New Infragistics.Win.UltraWinSchedule.UltraCalendarCombo()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.DisplayNameTextBox = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.ContactIDTextBox = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.InvoiceIDTextBox = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.IDTextBox = New System.Windows.Forms.TextBox()
        Me.TableLayoutPanel1.SuspendLayout()
        DirectCast(Me.DateBeforeUCC, System.ComponentModel.ISupportInitialize).BeginInit()
        DirectCast(Me.DateAfterUCC, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.AutoSize = True
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 100.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.Controls.Add(Me.DateBeforeUCC, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.DateAfterUCC, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Label7, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.Label6, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.DisplayNameTextBox, 1, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.Label5, 0, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.ContactIDTextBox, 1, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.Label8, 0, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.InvoiceIDTextBox, 1, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.Label4, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Label3, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.IDTextBox, 1, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 54)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 6
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(275, 182)
        Me.TableLayoutPanel1.TabIndex = 11
        '
        'DateBeforeUCC
        '
        Me.DateBeforeUCC.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.DateBeforeUCC.DateButtons.Add(DateButton3)
        Me.DateBeforeUCC.Location = New System.Drawing.Point(105, 66)
        Me.DateBeforeUCC.Margin = New System.Windows.Forms.Padding(5)
        Me.DateBeforeUCC.Name = "DateBeforeUCC"
        Me.DateBeforeUCC.NonAutoSizeHeight = 21
        Me.DateBeforeUCC.Size = New System.Drawing.Size(150, 21)
        Me.DateBeforeUCC.TabIndex = 3
        Me.DateBeforeUCC.Value = ""
        '
        'DateAfterUCC
        '
        Me.DateAfterUCC.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.DateAfterUCC.DateButtons.Add(DateButton4)
        Me.DateAfterUCC.Location = New System.Drawing.Point(105, 35)
        Me.DateAfterUCC.Margin = New System.Windows.Forms.Padding(5)
        Me.DateAfterUCC.Name = "DateAfterUCC"
        Me.DateAfterUCC.NonAutoSizeHeight = 21
        Me.DateAfterUCC.Size = New System.Drawing.Size(150, 21)
        Me.DateAfterUCC.TabIndex = 2
        Me.DateAfterUCC.Value = ""
        '
        'Label7
        '
        Me.Label7.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(3, 70)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(63, 13)
        Me.Label7.TabIndex = 14
        Me.Label7.Text = "And Before:"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label6
        '
        Me.Label6.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(3, 100)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(59, 13)
        Me.Label6.TabIndex = 13
        Me.Label6.Text = "Invoice ID:"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'DisplayNameTextBox
        '
        Me.DisplayNameTextBox.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.DisplayNameTextBox.Location = New System.Drawing.Point(105, 157)
        Me.DisplayNameTextBox.Margin = New System.Windows.Forms.Padding(5)
        Me.DisplayNameTextBox.Name = "DisplayNameTextBox"
        Me.DisplayNameTextBox.Size = New System.Drawing.Size(150, 20)
        Me.DisplayNameTextBox.TabIndex = 6
        '
        'Label5
        '
        Me.Label5.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(3, 160)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(75, 13)
        Me.Label5.TabIndex = 12
        Me.Label5.Text = "Display Name:"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ContactIDTextBox
        '
        Me.ContactIDTextBox.Location = New System.Drawing.Point(105, 127)
        Me.ContactIDTextBox.Margin = New System.Windows.Forms.Padding(5)
        Me.ContactIDTextBox.Name = "ContactIDTextBox"
        Me.ContactIDTextBox.Size = New System.Drawing.Size(150, 20)
        Me.ContactIDTextBox.TabIndex = 5
        '
        'Label8
        '
        Me.Label8.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(3, 130)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(61, 13)
        Me.Label8.TabIndex = 16
        Me.Label8.Text = "Contact ID:"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'InvoiceIDTextBox
        '
        Me.InvoiceIDTextBox.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.InvoiceIDTextBox.Location = New System.Drawing.Point(105, 97)
        Me.InvoiceIDTextBox.Margin = New System.Windows.Forms.Padding(5)
        Me.InvoiceIDTextBox.Name = "InvoiceIDTextBox"
        Me.InvoiceIDTextBox.Size = New System.Drawing.Size(150, 20)
        Me.InvoiceIDTextBox.TabIndex = 4
        '
        'Label4
        '
        Me.Label4.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(3, 39)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(76, 13)
        Me.Label4.TabIndex = 11
        Me.Label4.Text = "Payment After:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(3, 8)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(65, 13)
        Me.Label3.TabIndex = 11
        Me.Label3.Text = "Payment ID:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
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
        'PaymentsSearchControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Name = "PaymentsSearchControl"
        Me.Controls.SetChildIndex(Me.TableLayoutPanel1, 0)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        DirectCast(Me.DateBeforeUCC, System.ComponentModel.ISupportInitialize).EndInit()
        DirectCast(Me.DateAfterUCC, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents Label7 As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents DisplayNameTextBox As TextBox
    Friend WithEvents Label5 As Label
    Friend WithEvents InvoiceIDTextBox As TextBox
    Friend WithEvents Label4 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents IDTextBox As TextBox
    Friend WithEvents Label8 As Label
    Friend WithEvents ContactIDTextBox As TextBox
    Friend WithEvents DateBeforeUCC As Infragistics.Win.UltraWinSchedule.UltraCalendarCombo
    Friend WithEvents DateAfterUCC As Infragistics.Win.UltraWinSchedule.UltraCalendarCombo
End Class
