Partial Class frmQuickAdd
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents lblQuickAdd As System.Windows.Forms.Label
    Friend WithEvents lblExplain As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.btnClose = New System.Windows.Forms.Button
        Me.lblQuickAdd = New System.Windows.Forms.Label
        Me.lblExplain = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(456, 24)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 23)
        Me.btnClose.TabIndex = 1
        Me.btnClose.Text = "Close"
        '
        'lblQuickAdd
        '
        Me.lblQuickAdd.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.lblQuickAdd.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblQuickAdd.Location = New System.Drawing.Point(20, 16)
        Me.lblQuickAdd.Name = "lblQuickAdd"
        Me.lblQuickAdd.Size = New System.Drawing.Size(412, 32)
        Me.lblQuickAdd.TabIndex = 2
        Me.lblQuickAdd.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblExplain
        '
        Me.lblExplain.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.lblExplain.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblExplain.Location = New System.Drawing.Point(20, 56)
        Me.lblExplain.Name = "lblExplain"
        Me.lblExplain.Size = New System.Drawing.Size(504, 131)
        Me.lblExplain.TabIndex = 3
        '
        'frmQuickAdd
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(544, 232)
        Me.Controls.Add(Me.lblExplain)
        Me.Controls.Add(Me.lblQuickAdd)
        Me.Controls.Add(Me.btnClose)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Name = "frmQuickAdd"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Results Quick-Add"
        Me.ResumeLayout(False)

    End Sub

End Class
