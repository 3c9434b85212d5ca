<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmQueryBuilder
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
        Me.ctlQueryBuilder1 = New ValvoTo.ctlQueryBuilder()
        Me.SuspendLayout()
        '
        'ctlQueryBuilder1
        '
        Me.ctlQueryBuilder1.Location = New System.Drawing.Point(12, 12)
        Me.ctlQueryBuilder1.Name = "ctlQueryBuilder1"
        Me.ctlQueryBuilder1.Size = New System.Drawing.Size(660, 336)
        Me.ctlQueryBuilder1.TabIndex = 0
        '
        'frmQueryBuilder
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(684, 356)
        Me.Controls.Add(Me.ctlQueryBuilder1)
        Me.Name = "frmQueryBuilder"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "frmQueryBuilder"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents ctlQueryBuilder1 As ValvoTo.ctlQueryBuilder
End Class
