<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctlComboBox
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
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.cboMulti = New VBP_Controls.MultiColumnComboBox()
        Me.SuspendLayout()
        '
        'ComboBox1
        '
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Location = New System.Drawing.Point(19, 4)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(121, 21)
        Me.ComboBox1.TabIndex = 1
        '
        'cboMulti
        '
        Me.cboMulti.ColumnHeaderBorderStyle = System.Windows.Forms.Border3DStyle.Raised
        Me.cboMulti.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawVariable
        Me.cboMulti.FormattingEnabled = True
        Me.cboMulti.ImageIndexMember = ""
        Me.cboMulti.ImageList = Nothing
        Me.cboMulti.IntegralHeight = False
        Me.cboMulti.Location = New System.Drawing.Point(19, 29)
        Me.cboMulti.Name = "cboMulti"
        Me.cboMulti.SelectionBackColor = System.Drawing.SystemColors.Highlight
        Me.cboMulti.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        Me.cboMulti.ShowColumnHeader = True
        Me.cboMulti.ShowColumns = True
        Me.cboMulti.ShowImageInText = False
        Me.cboMulti.Size = New System.Drawing.Size(121, 21)
        Me.cboMulti.TabIndex = 0
        Me.cboMulti.Visible = False
        '
        'ctlComboBox
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ComboBox1)
        Me.Controls.Add(Me.cboMulti)
        Me.Name = "ctlComboBox"
        Me.Size = New System.Drawing.Size(143, 53)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents cboMulti As VBP_Controls.MultiColumnComboBox
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox

End Class
