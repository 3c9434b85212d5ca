<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSearch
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
        Me.ctlSearch1 = New VBP_Search.ctlSearch()
        Me.SuspendLayout()
        '
        'ctlSearch1
        '
        Me.ctlSearch1.Location = New System.Drawing.Point(0, 0)
        Me.ctlSearch1.Name = "ctlSearch1"
        Me.ctlSearch1.Size = New System.Drawing.Size(555, 111)
        Me.ctlSearch1.TabIndex = 0
        '
        'frmSearch
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(555, 120)
        Me.ControlBox = False
        Me.Controls.Add(Me.ctlSearch1)
        Me.Name = "frmSearch"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Search Condition"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ctlSearch1 As VBP_Search.ctlSearch
End Class
