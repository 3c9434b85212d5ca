<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class QueryBuilderForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(Disposing As Boolean)
        If Disposing Then
            If components IsNot Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub
    Public WithEvents ctlQueryBuilder1 As ValvoTo.ctlQueryBuilder
    Public ToolTip1 As System.Windows.Forms.ToolTip
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ctlQueryBuilder1 = New ValvoTo.ctlQueryBuilder()
        Me.SuspendLayout()
        '
        'ctlQueryBuilder1
        '
        Me.ctlQueryBuilder1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ctlQueryBuilder1.Location = New System.Drawing.Point(0, 0)
        Me.ctlQueryBuilder1.Name = "ctlQueryBuilder1"
        Me.ctlQueryBuilder1.Size = New System.Drawing.Size(696, 431)
        Me.ctlQueryBuilder1.TabIndex = 0
        '
        'QueryBuilderForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(696, 431)
        Me.Controls.Add(Me.ctlQueryBuilder1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(943, 441)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(712, 467)
        Me.Name = "QueryBuilderForm"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Query Builder"
        Me.ResumeLayout(False)

    End Sub

End Class
