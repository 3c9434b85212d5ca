<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
<Global.System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Naming", "CA1726")> _
Partial Class ErrorForm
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
        Me.ErrorMessageTextBox = New System.Windows.Forms.TextBox()
        Me.AbortButton = New System.Windows.Forms.Button()
        Me.IgnoreButton = New System.Windows.Forms.Button()
        Me._lblLicense_0 = New System.Windows.Forms.Label()
        Me.lblLicensedTo = New System.Windows.Forms.Label()
        Me.EmailLinkLabel = New System.Windows.Forms.LinkLabel()
        Me.MessageLabel = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me._lblLicense_5 = New System.Windows.Forms.Label()
        Me.lblSerial = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'ErrorMessageTextBox
        '
        Me.ErrorMessageTextBox.Location = New System.Drawing.Point(12, 115)
        Me.ErrorMessageTextBox.Multiline = True
        Me.ErrorMessageTextBox.Name = "ErrorMessageTextBox"
        Me.ErrorMessageTextBox.ReadOnly = True
        Me.ErrorMessageTextBox.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.ErrorMessageTextBox.Size = New System.Drawing.Size(687, 392)
        Me.ErrorMessageTextBox.TabIndex = 0
        '
        'AbortButton
        '
        Me.AbortButton.DialogResult = System.Windows.Forms.DialogResult.Abort
        Me.AbortButton.Location = New System.Drawing.Point(584, 523)
        Me.AbortButton.Name = "AbortButton"
        Me.AbortButton.Size = New System.Drawing.Size(115, 23)
        Me.AbortButton.TabIndex = 1
        Me.AbortButton.Text = "E&xit Application"
        Me.AbortButton.UseVisualStyleBackColor = True
        '
        'IgnoreButton
        '
        Me.IgnoreButton.DialogResult = System.Windows.Forms.DialogResult.Ignore
        Me.IgnoreButton.Location = New System.Drawing.Point(460, 523)
        Me.IgnoreButton.Name = "IgnoreButton"
        Me.IgnoreButton.Size = New System.Drawing.Size(115, 23)
        Me.IgnoreButton.TabIndex = 2
        Me.IgnoreButton.Text = "&Ignore && Continue"
        Me.IgnoreButton.UseVisualStyleBackColor = True
        '
        '_lblLicense_0
        '
        Me._lblLicense_0.BackColor = System.Drawing.Color.Transparent
        Me._lblLicense_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLicense_0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblLicense_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lblLicense_0.Location = New System.Drawing.Point(14, 40)
        Me._lblLicense_0.Name = "_lblLicense_0"
        Me._lblLicense_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLicense_0.Size = New System.Drawing.Size(76, 16)
        Me._lblLicense_0.TabIndex = 26
        Me._lblLicense_0.Text = "Licensed To: "
        Me._lblLicense_0.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblLicensedTo
        '
        Me.lblLicensedTo.BackColor = System.Drawing.Color.Transparent
        Me.lblLicensedTo.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblLicensedTo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLicensedTo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLicensedTo.Location = New System.Drawing.Point(96, 42)
        Me.lblLicensedTo.Name = "lblLicensedTo"
        Me.lblLicensedTo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblLicensedTo.Size = New System.Drawing.Size(449, 18)
        Me.lblLicensedTo.TabIndex = 25
        '
        'EmailLinkLabel
        '
        Me.EmailLinkLabel.AutoSize = True
        Me.EmailLinkLabel.Location = New System.Drawing.Point(477, 15)
        Me.EmailLinkLabel.Name = "EmailLinkLabel"
        Me.EmailLinkLabel.Size = New System.Drawing.Size(158, 13)
        Me.EmailLinkLabel.TabIndex = 39
        Me.EmailLinkLabel.TabStop = True
        Me.EmailLinkLabel.Text = "support@helpdesk.example"
        '
        'MessageLabel
        '
        Me.MessageLabel.Location = New System.Drawing.Point(14, 15)
        Me.MessageLabel.Name = "MessageLabel"
        Me.MessageLabel.Size = New System.Drawing.Size(457, 14)
        Me.MessageLabel.TabIndex = 40
        Me.MessageLabel.Text = "An issue has occured within Results. Please email a screen shot of the issue mess" & _
            "age below to "
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(14, 96)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(81, 13)
        Me.Label2.TabIndex = 41
        Me.Label2.Text = "Issue Message:"
        '
        '_lblLicense_5
        '
        Me._lblLicense_5.BackColor = System.Drawing.Color.Transparent
        Me._lblLicense_5.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLicense_5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblLicense_5.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lblLicense_5.Location = New System.Drawing.Point(14, 61)
        Me._lblLicense_5.Name = "_lblLicense_5"
        Me._lblLicense_5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLicense_5.Size = New System.Drawing.Size(76, 16)
        Me._lblLicense_5.TabIndex = 43
        Me._lblLicense_5.Text = "Serial Number: "
        Me._lblLicense_5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblSerial
        '
        Me.lblSerial.BackColor = System.Drawing.Color.Transparent
        Me.lblSerial.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSerial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSerial.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSerial.Location = New System.Drawing.Point(96, 63)
        Me.lblSerial.Name = "lblSerial"
        Me.lblSerial.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSerial.Size = New System.Drawing.Size(449, 16)
        Me.lblSerial.TabIndex = 42
        '
        'ErrorForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(711, 558)
        Me.Controls.Add(Me._lblLicense_5)
        Me.Controls.Add(Me.lblSerial)
        Me.Controls.Add(Me.IgnoreButton)
        Me.Controls.Add(Me.AbortButton)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.MessageLabel)
        Me.Controls.Add(Me.EmailLinkLabel)
        Me.Controls.Add(Me._lblLicense_0)
        Me.Controls.Add(Me.lblLicensedTo)
        Me.Controls.Add(Me.ErrorMessageTextBox)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ErrorForm"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Results Issue"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ErrorMessageTextBox As System.Windows.Forms.TextBox
    Friend WithEvents AbortButton As System.Windows.Forms.Button
    Friend WithEvents IgnoreButton As System.Windows.Forms.Button
    Public WithEvents _lblLicense_0 As System.Windows.Forms.Label
    Public WithEvents lblLicensedTo As System.Windows.Forms.Label
    Friend WithEvents EmailLinkLabel As System.Windows.Forms.LinkLabel
    Friend WithEvents MessageLabel As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents _lblLicense_5 As System.Windows.Forms.Label
    Public WithEvents lblSerial As System.Windows.Forms.Label

End Class
