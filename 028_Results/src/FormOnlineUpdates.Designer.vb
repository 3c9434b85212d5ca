<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormOnlineUpdates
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
        Me.Label_UpdateMsg = New System.Windows.Forms.Label()
        Me.lblUpdate2 = New System.Windows.Forms.Label()
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel()
        Me.SuspendLayout()
        '
        'Label_UpdateMsg
        '
        Me.Label_UpdateMsg.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_UpdateMsg.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.Label_UpdateMsg.Location = New System.Drawing.Point(57, 20)
        Me.Label_UpdateMsg.Name = "Label_UpdateMsg"
        Me.Label_UpdateMsg.Size = New System.Drawing.Size(380, 28)
        Me.Label_UpdateMsg.TabIndex = 17
        Me.Label_UpdateMsg.Text = "You are using the latest release of ResultsCRM. No updates are available. " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.Label_UpdateMsg.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblUpdate2
        '
        Me.lblUpdate2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUpdate2.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.lblUpdate2.Location = New System.Drawing.Point(33, 39)
        Me.lblUpdate2.Name = "lblUpdate2"
        Me.lblUpdate2.Size = New System.Drawing.Size(380, 28)
        Me.lblUpdate2.TabIndex = 18
        Me.lblUpdate2.Text = "To view the release notes for the latest version, click" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.lblUpdate2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LinkLabel1
        '
        Me.LinkLabel1.AutoSize = True
        Me.LinkLabel1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LinkLabel1.Location = New System.Drawing.Point(376, 39)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(38, 16)
        Me.LinkLabel1.TabIndex = 19
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "here."
        '
        'FormOnlineUpdates
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(484, 81)
        Me.Controls.Add(Me.LinkLabel1)
        Me.Controls.Add(Me.lblUpdate2)
        Me.Controls.Add(Me.Label_UpdateMsg)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormOnlineUpdates"
        Me.Text = "Online Updates"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label_UpdateMsg As System.Windows.Forms.Label
    Friend WithEvents lblUpdate2 As System.Windows.Forms.Label
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
End Class
