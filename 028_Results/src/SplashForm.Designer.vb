<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class SplashForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents lblVersion As System.Windows.Forms.Label
    Public WithEvents lblSerial As System.Windows.Forms.Label
    Public WithEvents lblLicense As System.Windows.Forms.Label
    Public WithEvents lblLicensedTo As System.Windows.Forms.Label
    Public WithEvents lblTrademarkStatement As System.Windows.Forms.Label
    Public WithEvents lblCopyrightStatement As System.Windows.Forms.Label
    Public WithEvents img16BitColor As System.Windows.Forms.PictureBox
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SplashForm))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.lblVersion = New System.Windows.Forms.Label
        Me.lblSerial = New System.Windows.Forms.Label
        Me.lblLicense = New System.Windows.Forms.Label
        Me.lblLicensedTo = New System.Windows.Forms.Label
        Me.lblTrademarkStatement = New System.Windows.Forms.Label
        Me.lblCopyrightStatement = New System.Windows.Forms.Label
        Me.img16BitColor = New System.Windows.Forms.PictureBox
        CType(Me.img16BitColor, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblVersion
        '
        Me.lblVersion.BackColor = System.Drawing.Color.White
        Me.lblVersion.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblVersion.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVersion.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblVersion.Location = New System.Drawing.Point(404, 412)
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblVersion.Size = New System.Drawing.Size(48, 18)
        Me.lblVersion.TabIndex = 5
        Me.lblVersion.Visible = False
        '
        'lblSerial
        '
        Me.lblSerial.BackColor = System.Drawing.Color.White
        Me.lblSerial.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSerial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSerial.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSerial.Location = New System.Drawing.Point(167, 412)
        Me.lblSerial.Name = "lblSerial"
        Me.lblSerial.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSerial.Size = New System.Drawing.Size(420, 16)
        Me.lblSerial.TabIndex = 4
        Me.lblSerial.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblSerial.Visible = False
        '
        'lblLicense
        '
        Me.lblLicense.BackColor = System.Drawing.Color.White
        Me.lblLicense.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblLicense.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLicense.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLicense.Location = New System.Drawing.Point(167, 394)
        Me.lblLicense.Name = "lblLicense"
        Me.lblLicense.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblLicense.Size = New System.Drawing.Size(420, 16)
        Me.lblLicense.TabIndex = 3
        Me.lblLicense.Visible = False
        '
        'lblLicensedTo
        '
        Me.lblLicensedTo.BackColor = System.Drawing.Color.White
        Me.lblLicensedTo.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblLicensedTo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLicensedTo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLicensedTo.Location = New System.Drawing.Point(525, 398)
        Me.lblLicensedTo.Name = "lblLicensedTo"
        Me.lblLicensedTo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblLicensedTo.Size = New System.Drawing.Size(62, 31)
        Me.lblLicensedTo.TabIndex = 2
        Me.lblLicensedTo.Visible = False
        '
        'lblTrademarkStatement
        '
        Me.lblTrademarkStatement.BackColor = System.Drawing.Color.Transparent
        Me.lblTrademarkStatement.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTrademarkStatement.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTrademarkStatement.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTrademarkStatement.Location = New System.Drawing.Point(0, 414)
        Me.lblTrademarkStatement.Name = "lblTrademarkStatement"
        Me.lblTrademarkStatement.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTrademarkStatement.Size = New System.Drawing.Size(174, 14)
        Me.lblTrademarkStatement.TabIndex = 1
        Me.lblTrademarkStatement.Text = "Results® is a Registered Trademark."
        '
        'lblCopyrightStatement
        '
        Me.lblCopyrightStatement.BackColor = System.Drawing.Color.Transparent
        Me.lblCopyrightStatement.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCopyrightStatement.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCopyrightStatement.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCopyrightStatement.Location = New System.Drawing.Point(0, 396)
        Me.lblCopyrightStatement.Name = "lblCopyrightStatement"
        Me.lblCopyrightStatement.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCopyrightStatement.Size = New System.Drawing.Size(192, 14)
        Me.lblCopyrightStatement.TabIndex = 0
        Me.lblCopyrightStatement.Text = "© 2002-2018 Sample Vendor Inc."
        '
        'img16BitColor
        '
        Me.img16BitColor.Cursor = System.Windows.Forms.Cursors.Default
        Me.img16BitColor.Image = CType(resources.GetObject("img16BitColor.Image"), System.Drawing.Image)
        Me.img16BitColor.Location = New System.Drawing.Point(0, 121)
        Me.img16BitColor.Name = "img16BitColor"
        Me.img16BitColor.Size = New System.Drawing.Size(600, 152)
        Me.img16BitColor.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.img16BitColor.TabIndex = 6
        Me.img16BitColor.TabStop = False
        '
        'SplashForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(599, 431)
        Me.ControlBox = False
        Me.Controls.Add(Me.lblVersion)
        Me.Controls.Add(Me.lblSerial)
        Me.Controls.Add(Me.lblLicense)
        Me.Controls.Add(Me.lblLicensedTo)
        Me.Controls.Add(Me.lblCopyrightStatement)
        Me.Controls.Add(Me.img16BitColor)
        Me.Controls.Add(Me.lblTrademarkStatement)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(170, 143)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "SplashForm"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        CType(Me.img16BitColor, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
