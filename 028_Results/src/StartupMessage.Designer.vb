<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class StartupMessage
    Inherits System.Windows.Forms.UserControl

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
        Me.MessageText = New System.Windows.Forms.Label()
        Me.SeverityText = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'MessageText
        '
        Me.MessageText.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MessageText.Font = New System.Drawing.Font("Consolas", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MessageText.Location = New System.Drawing.Point(4, 4)
        Me.MessageText.Margin = New System.Windows.Forms.Padding(4)
        Me.MessageText.Name = "MessageText"
        Me.MessageText.Size = New System.Drawing.Size(500, 13)
        Me.MessageText.TabIndex = 0
        Me.MessageText.Text = "<Message Text>"
        '
        'SeverityText
        '
        Me.SeverityText.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SeverityText.AutoSize = True
        Me.SeverityText.Font = New System.Drawing.Font("Consolas", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SeverityText.Location = New System.Drawing.Point(4, 25)
        Me.SeverityText.Margin = New System.Windows.Forms.Padding(4)
        Me.SeverityText.Name = "SeverityText"
        Me.SeverityText.Size = New System.Drawing.Size(97, 13)
        Me.SeverityText.TabIndex = 1
        Me.SeverityText.Text = "<Severity Text>"
        '
        'StartupMessage
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Controls.Add(Me.SeverityText)
        Me.Controls.Add(Me.MessageText)
        Me.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Margin = New System.Windows.Forms.Padding(0)
        Me.MinimumSize = New System.Drawing.Size(300, 40)
        Me.Name = "StartupMessage"
        Me.Size = New System.Drawing.Size(510, 44)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents MessageText As System.Windows.Forms.Label
    Friend WithEvents SeverityText As System.Windows.Forms.Label
End Class
