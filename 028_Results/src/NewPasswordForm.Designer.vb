<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class NewPasswordForm
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents txtPassword1 As System.Windows.Forms.TextBox
	Public WithEvents cmdOK As System.Windows.Forms.Button
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents txtPassword2 As System.Windows.Forms.TextBox
	Public WithEvents _lblLabels_0 As System.Windows.Forms.Label
	Public WithEvents _lblLabels_1 As System.Windows.Forms.Label
	Public WithEvents lblLabels As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(NewPasswordForm))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.txtPassword1 = New System.Windows.Forms.TextBox
		Me.cmdOK = New System.Windows.Forms.Button
		Me.cmdCancel = New System.Windows.Forms.Button
		Me.txtPassword2 = New System.Windows.Forms.TextBox
		Me._lblLabels_0 = New System.Windows.Forms.Label
		Me._lblLabels_1 = New System.Windows.Forms.Label
		Me.lblLabels = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(components)
		CType(Me.lblLabels, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'txtPassword1
		'
		Me.txtPassword1.AcceptsReturn = True
		Me.txtPassword1.BackColor = System.Drawing.SystemColors.Window
		Me.txtPassword1.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtPassword1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtPassword1.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtPassword1.ImeMode = System.Windows.Forms.ImeMode.Disable
		Me.txtPassword1.Location = New System.Drawing.Point(97, 9)
		Me.txtPassword1.MaxLength = 0
		Me.txtPassword1.Name = "txtPassword1"
		Me.txtPassword1.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
		Me.txtPassword1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtPassword1.Size = New System.Drawing.Size(155, 20)
		Me.txtPassword1.TabIndex = 0
		Me.txtPassword1.TabStop = True
		'
		'cmdOK
		'
		Me.cmdOK.Location = New System.Drawing.Point(90, 68)
		Me.cmdOK.Name = "cmdOK"
		Me.cmdOK.Size = New System.Drawing.Size(75, 23)
		Me.cmdOK.TabIndex = 2
		Me.cmdOK.Text = "OK"
		'
		'cmdCancel
		'
		Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.cmdCancel.Location = New System.Drawing.Point(173, 68)
		Me.cmdCancel.Name = "cmdCancel"
		Me.cmdCancel.Size = New System.Drawing.Size(75, 23)
		Me.cmdCancel.TabIndex = 3
		Me.cmdCancel.Text = "Cancel"
		'
		'txtPassword2
		'
		Me.txtPassword2.AcceptsReturn = True
		Me.txtPassword2.BackColor = System.Drawing.SystemColors.Window
		Me.txtPassword2.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtPassword2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtPassword2.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtPassword2.ImeMode = System.Windows.Forms.ImeMode.Disable
		Me.txtPassword2.Location = New System.Drawing.Point(97, 36)
		Me.txtPassword2.MaxLength = 0
		Me.txtPassword2.Name = "txtPassword2"
		Me.txtPassword2.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
		Me.txtPassword2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtPassword2.Size = New System.Drawing.Size(155, 20)
		Me.txtPassword2.TabIndex = 1
		'
		'_lblLabels_0
		'
		Me._lblLabels_0.BackColor = System.Drawing.SystemColors.Control
		Me._lblLabels_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblLabels_0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblLabels_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblLabels.SetIndex(Me._lblLabels_0, CType(0, Short))
		Me._lblLabels_0.Location = New System.Drawing.Point(9, 10)
		Me._lblLabels_0.Name = "_lblLabels_0"
		Me._lblLabels_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblLabels_0.Size = New System.Drawing.Size(86, 18)
		Me._lblLabels_0.TabIndex = 4
		Me._lblLabels_0.Text = "New Password:"
		Me._lblLabels_0.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'_lblLabels_1
		'
		Me._lblLabels_1.BackColor = System.Drawing.SystemColors.Control
		Me._lblLabels_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblLabels_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblLabels_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblLabels.SetIndex(Me._lblLabels_1, CType(1, Short))
		Me._lblLabels_1.Location = New System.Drawing.Point(7, 36)
		Me._lblLabels_1.Name = "_lblLabels_1"
		Me._lblLabels_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblLabels_1.Size = New System.Drawing.Size(86, 18)
		Me._lblLabels_1.TabIndex = 5
		Me._lblLabels_1.Text = "Verify:"
		Me._lblLabels_1.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'NewPasswordForm
		'
		Me.AcceptButton = Me.cmdOK
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.CancelButton = Me.cmdCancel
		Me.ClientSize = New System.Drawing.Size(263, 103)
		Me.Controls.Add(Me.txtPassword1)
		Me.Controls.Add(Me.cmdOK)
		Me.Controls.Add(Me.cmdCancel)
		Me.Controls.Add(Me.txtPassword2)
		Me.Controls.Add(Me._lblLabels_0)
		Me.Controls.Add(Me._lblLabels_1)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Location = New System.Drawing.Point(320, 167)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "NewPasswordForm"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "New Password"
		CType(Me.lblLabels, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
#End Region 
End Class
