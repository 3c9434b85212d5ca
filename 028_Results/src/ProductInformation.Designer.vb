<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ProductInformation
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ProductInformation))
        Me.LabelVersion = New System.Windows.Forms.Label()
        Me.LabelEmail = New System.Windows.Forms.Label()
        Me.lblCopyrightStatement = New System.Windows.Forms.Label()
        Me.lblTrademarkStatement = New System.Windows.Forms.Label()
        Me.LabelCallSupport = New System.Windows.Forms.Label()
        Me.LabelSerialNumber = New System.Windows.Forms.Label()
        Me.LabelLicensed = New System.Windows.Forms.Label()
        Me.LabelLoggedIn = New System.Windows.Forms.Label()
        Me.LabelEdition = New System.Windows.Forms.Label()
        Me.LabelCusomtizations = New System.Windows.Forms.Label()
        Me.VersionText = New System.Windows.Forms.Label()
        Me.SerialNumberText = New System.Windows.Forms.Label()
        Me.UserCountText = New System.Windows.Forms.Label()
        Me.LoggedInText = New System.Windows.Forms.Label()
        Me.ProductEditionText = New System.Windows.Forms.Label()
        Me.CustomEditionText = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel()
        Me.LinkLabel2 = New System.Windows.Forms.LinkLabel()
        Me.LinkLabel3 = New System.Windows.Forms.LinkLabel()
        Me.SuspendLayout()
        '
        'LabelVersion
        '
        Me.LabelVersion.AutoSize = True
        Me.LabelVersion.Font = New System.Drawing.Font("Consolas", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelVersion.Location = New System.Drawing.Point(17, 17)
        Me.LabelVersion.Margin = New System.Windows.Forms.Padding(8)
        Me.LabelVersion.Name = "LabelVersion"
        Me.LabelVersion.Size = New System.Drawing.Size(112, 15)
        Me.LabelVersion.TabIndex = 0
        Me.LabelVersion.Text = "Product Version"
        '
        'LabelEmail
        '
        Me.LabelEmail.AutoSize = True
        Me.LabelEmail.Font = New System.Drawing.Font("Consolas", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelEmail.Location = New System.Drawing.Point(17, 304)
        Me.LabelEmail.Margin = New System.Windows.Forms.Padding(4)
        Me.LabelEmail.Name = "LabelEmail"
        Me.LabelEmail.Size = New System.Drawing.Size(85, 13)
        Me.LabelEmail.TabIndex = 2
        Me.LabelEmail.Text = "Email Support"
        '
        'lblCopyrightStatement
        '
        Me.lblCopyrightStatement.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblCopyrightStatement.BackColor = System.Drawing.Color.Transparent
        Me.lblCopyrightStatement.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCopyrightStatement.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCopyrightStatement.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCopyrightStatement.Location = New System.Drawing.Point(9, 360)
        Me.lblCopyrightStatement.Margin = New System.Windows.Forms.Padding(0)
        Me.lblCopyrightStatement.Name = "lblCopyrightStatement"
        Me.lblCopyrightStatement.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.lblCopyrightStatement.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCopyrightStatement.Size = New System.Drawing.Size(312, 13)
        Me.lblCopyrightStatement.TabIndex = 13
        Me.lblCopyrightStatement.Text = "Copyright © 2002-" + CStr(Date.Now.Year) + "  Fabrikam Corp."
        '
        'lblTrademarkStatement
        '
        Me.lblTrademarkStatement.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblTrademarkStatement.BackColor = System.Drawing.Color.Transparent
        Me.lblTrademarkStatement.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTrademarkStatement.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTrademarkStatement.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTrademarkStatement.Location = New System.Drawing.Point(9, 373)
        Me.lblTrademarkStatement.Margin = New System.Windows.Forms.Padding(0)
        Me.lblTrademarkStatement.Name = "lblTrademarkStatement"
        Me.lblTrademarkStatement.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.lblTrademarkStatement.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTrademarkStatement.Size = New System.Drawing.Size(319, 13)
        Me.lblTrademarkStatement.TabIndex = 12
        Me.lblTrademarkStatement.Text = "Results® is a Registered Trademark."
        '
        'LabelCallSupport
        '
        Me.LabelCallSupport.AutoSize = True
        Me.LabelCallSupport.Font = New System.Drawing.Font("Consolas", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelCallSupport.Location = New System.Drawing.Point(17, 329)
        Me.LabelCallSupport.Margin = New System.Windows.Forms.Padding(8)
        Me.LabelCallSupport.Name = "LabelCallSupport"
        Me.LabelCallSupport.Size = New System.Drawing.Size(79, 13)
        Me.LabelCallSupport.TabIndex = 14
        Me.LabelCallSupport.Text = "Call Support"
        '
        'LabelSerialNumber
        '
        Me.LabelSerialNumber.AutoSize = True
        Me.LabelSerialNumber.Font = New System.Drawing.Font("Consolas", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelSerialNumber.Location = New System.Drawing.Point(17, 49)
        Me.LabelSerialNumber.Margin = New System.Windows.Forms.Padding(8)
        Me.LabelSerialNumber.Name = "LabelSerialNumber"
        Me.LabelSerialNumber.Size = New System.Drawing.Size(98, 15)
        Me.LabelSerialNumber.TabIndex = 15
        Me.LabelSerialNumber.Text = "Serial Number"
        '
        'LabelLicensed
        '
        Me.LabelLicensed.AutoSize = True
        Me.LabelLicensed.Font = New System.Drawing.Font("Consolas", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelLicensed.Location = New System.Drawing.Point(17, 80)
        Me.LabelLicensed.Margin = New System.Windows.Forms.Padding(8)
        Me.LabelLicensed.Name = "LabelLicensed"
        Me.LabelLicensed.Size = New System.Drawing.Size(105, 15)
        Me.LabelLicensed.TabIndex = 16
        Me.LabelLicensed.Text = "Licensed Users"
        '
        'LabelLoggedIn
        '
        Me.LabelLoggedIn.AutoSize = True
        Me.LabelLoggedIn.Font = New System.Drawing.Font("Consolas", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelLoggedIn.Location = New System.Drawing.Point(17, 111)
        Me.LabelLoggedIn.Margin = New System.Windows.Forms.Padding(8)
        Me.LabelLoggedIn.Name = "LabelLoggedIn"
        Me.LabelLoggedIn.Size = New System.Drawing.Size(112, 15)
        Me.LabelLoggedIn.TabIndex = 17
        Me.LabelLoggedIn.Text = "Logged In Users"
        '
        'LabelEdition
        '
        Me.LabelEdition.AutoSize = True
        Me.LabelEdition.Font = New System.Drawing.Font("Consolas", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelEdition.Location = New System.Drawing.Point(17, 142)
        Me.LabelEdition.Margin = New System.Windows.Forms.Padding(8)
        Me.LabelEdition.Name = "LabelEdition"
        Me.LabelEdition.Size = New System.Drawing.Size(112, 15)
        Me.LabelEdition.TabIndex = 18
        Me.LabelEdition.Text = "Product Edition"
        '
        'LabelCusomtizations
        '
        Me.LabelCusomtizations.AutoSize = True
        Me.LabelCusomtizations.Font = New System.Drawing.Font("Consolas", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelCusomtizations.Location = New System.Drawing.Point(17, 173)
        Me.LabelCusomtizations.Margin = New System.Windows.Forms.Padding(8)
        Me.LabelCusomtizations.Name = "LabelCusomtizations"
        Me.LabelCusomtizations.Size = New System.Drawing.Size(105, 15)
        Me.LabelCusomtizations.TabIndex = 19
        Me.LabelCusomtizations.Text = "Custom Edition"
        '
        'VersionText
        '
        Me.VersionText.AutoSize = True
        Me.VersionText.Font = New System.Drawing.Font("Consolas", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.VersionText.Location = New System.Drawing.Point(238, 17)
        Me.VersionText.Margin = New System.Windows.Forms.Padding(8)
        Me.VersionText.Name = "VersionText"
        Me.VersionText.Size = New System.Drawing.Size(70, 15)
        Me.VersionText.TabIndex = 20
        Me.VersionText.Text = "<Version>"
        '
        'SerialNumberText
        '
        Me.SerialNumberText.AutoSize = True
        Me.SerialNumberText.Font = New System.Drawing.Font("Consolas", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SerialNumberText.Location = New System.Drawing.Point(238, 49)
        Me.SerialNumberText.Margin = New System.Windows.Forms.Padding(8)
        Me.SerialNumberText.Name = "SerialNumberText"
        Me.SerialNumberText.Size = New System.Drawing.Size(112, 15)
        Me.SerialNumberText.TabIndex = 22
        Me.SerialNumberText.Text = "<Serial Number>"
        '
        'UserCountText
        '
        Me.UserCountText.AutoSize = True
        Me.UserCountText.Font = New System.Drawing.Font("Consolas", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UserCountText.Location = New System.Drawing.Point(238, 80)
        Me.UserCountText.Margin = New System.Windows.Forms.Padding(8)
        Me.UserCountText.Name = "UserCountText"
        Me.UserCountText.Size = New System.Drawing.Size(91, 15)
        Me.UserCountText.TabIndex = 23
        Me.UserCountText.Text = "<User Count>"
        '
        'LoggedInText
        '
        Me.LoggedInText.AutoSize = True
        Me.LoggedInText.Font = New System.Drawing.Font("Consolas", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LoggedInText.Location = New System.Drawing.Point(238, 111)
        Me.LoggedInText.Margin = New System.Windows.Forms.Padding(8)
        Me.LoggedInText.Name = "LoggedInText"
        Me.LoggedInText.Size = New System.Drawing.Size(84, 15)
        Me.LoggedInText.TabIndex = 24
        Me.LoggedInText.Text = "<Logged In>"
        '
        'ProductEditionText
        '
        Me.ProductEditionText.AutoSize = True
        Me.ProductEditionText.Font = New System.Drawing.Font("Consolas", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ProductEditionText.Location = New System.Drawing.Point(238, 142)
        Me.ProductEditionText.Margin = New System.Windows.Forms.Padding(8)
        Me.ProductEditionText.Name = "ProductEditionText"
        Me.ProductEditionText.Size = New System.Drawing.Size(126, 15)
        Me.ProductEditionText.TabIndex = 25
        Me.ProductEditionText.Text = "<Product Edition>"
        '
        'CustomEditionText
        '
        Me.CustomEditionText.AutoSize = True
        Me.CustomEditionText.Font = New System.Drawing.Font("Consolas", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CustomEditionText.Location = New System.Drawing.Point(238, 173)
        Me.CustomEditionText.Margin = New System.Windows.Forms.Padding(8)
        Me.CustomEditionText.Name = "CustomEditionText"
        Me.CustomEditionText.Size = New System.Drawing.Size(119, 15)
        Me.CustomEditionText.TabIndex = 26
        Me.CustomEditionText.Text = "<Custom Edition>"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlDark
        Me.Label1.Location = New System.Drawing.Point(17, 33)
        Me.Label1.Margin = New System.Windows.Forms.Padding(0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(427, 13)
        Me.Label1.TabIndex = 27
        Me.Label1.Text = "--------------------------------------------------------------------------------------------------------------------------------------------"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlDark
        Me.Label8.Location = New System.Drawing.Point(17, 65)
        Me.Label8.Margin = New System.Windows.Forms.Padding(0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(427, 13)
        Me.Label8.TabIndex = 29
        Me.Label8.Text = "--------------------------------------------------------------------------------------------------------------------------------------------"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.ForeColor = System.Drawing.SystemColors.ControlDark
        Me.Label9.Location = New System.Drawing.Point(17, 96)
        Me.Label9.Margin = New System.Windows.Forms.Padding(0)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(427, 13)
        Me.Label9.TabIndex = 30
        Me.Label9.Text = "--------------------------------------------------------------------------------------------------------------------------------------------"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.ForeColor = System.Drawing.SystemColors.ControlDark
        Me.Label10.Location = New System.Drawing.Point(17, 127)
        Me.Label10.Margin = New System.Windows.Forms.Padding(0)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(427, 13)
        Me.Label10.TabIndex = 31
        Me.Label10.Text = "--------------------------------------------------------------------------------------------------------------------------------------------"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.ForeColor = System.Drawing.SystemColors.ControlDark
        Me.Label11.Location = New System.Drawing.Point(17, 158)
        Me.Label11.Margin = New System.Windows.Forms.Padding(0)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(427, 13)
        Me.Label11.TabIndex = 32
        Me.Label11.Text = "--------------------------------------------------------------------------------------------------------------------------------------------"
        '
        'LinkLabel1
        '
        Me.LinkLabel1.AutoSize = True
        Me.LinkLabel1.Font = New System.Drawing.Font("Consolas", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LinkLabel1.Location = New System.Drawing.Point(179, 304)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(175, 13)
        Me.LinkLabel1.TabIndex = 33
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "Support@helpdesk.example"
        '
        'LinkLabel2
        '
        Me.LinkLabel2.AutoSize = True
        Me.LinkLabel2.Font = New System.Drawing.Font("Consolas", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LinkLabel2.Location = New System.Drawing.Point(179, 329)
        Me.LinkLabel2.Name = "LinkLabel2"
        Me.LinkLabel2.Size = New System.Drawing.Size(79, 13)
        Me.LinkLabel2.TabIndex = 34
        Me.LinkLabel2.TabStop = True
        Me.LinkLabel2.Text = "555.010.0100"
        '
        'LinkLabel3
        '
        Me.LinkLabel3.AutoSize = True
        Me.LinkLabel3.Font = New System.Drawing.Font("Consolas", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LinkLabel3.Location = New System.Drawing.Point(275, 329)
        Me.LinkLabel3.Name = "LinkLabel3"
        Me.LinkLabel3.Size = New System.Drawing.Size(79, 13)
        Me.LinkLabel3.TabIndex = 35
        Me.LinkLabel3.TabStop = True
        Me.LinkLabel3.Text = "555.010.0199"
        '
        'ProductInformation
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(462, 395)
        Me.Controls.Add(Me.LinkLabel3)
        Me.Controls.Add(Me.LinkLabel2)
        Me.Controls.Add(Me.LinkLabel1)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.CustomEditionText)
        Me.Controls.Add(Me.ProductEditionText)
        Me.Controls.Add(Me.LoggedInText)
        Me.Controls.Add(Me.UserCountText)
        Me.Controls.Add(Me.SerialNumberText)
        Me.Controls.Add(Me.VersionText)
        Me.Controls.Add(Me.LabelCusomtizations)
        Me.Controls.Add(Me.LabelEdition)
        Me.Controls.Add(Me.LabelLoggedIn)
        Me.Controls.Add(Me.LabelLicensed)
        Me.Controls.Add(Me.LabelSerialNumber)
        Me.Controls.Add(Me.LabelCallSupport)
        Me.Controls.Add(Me.lblCopyrightStatement)
        Me.Controls.Add(Me.lblTrademarkStatement)
        Me.Controls.Add(Me.LabelEmail)
        Me.Controls.Add(Me.LabelVersion)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ProductInformation"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Product Information"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LabelVersion As System.Windows.Forms.Label
    Friend WithEvents LabelEmail As System.Windows.Forms.Label
    Public WithEvents lblCopyrightStatement As System.Windows.Forms.Label
    Public WithEvents lblTrademarkStatement As System.Windows.Forms.Label
    Friend WithEvents LabelCallSupport As System.Windows.Forms.Label
    Friend WithEvents LabelSerialNumber As System.Windows.Forms.Label
    Friend WithEvents LabelLicensed As System.Windows.Forms.Label
    Friend WithEvents LabelLoggedIn As System.Windows.Forms.Label
    Friend WithEvents LabelEdition As System.Windows.Forms.Label
    Friend WithEvents LabelCusomtizations As System.Windows.Forms.Label
    Friend WithEvents VersionText As System.Windows.Forms.Label
    Friend WithEvents SerialNumberText As System.Windows.Forms.Label
    Friend WithEvents UserCountText As System.Windows.Forms.Label
    Friend WithEvents LoggedInText As System.Windows.Forms.Label
    Friend WithEvents ProductEditionText As System.Windows.Forms.Label
    Friend WithEvents CustomEditionText As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkLabel2 As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkLabel3 As System.Windows.Forms.LinkLabel
End Class
