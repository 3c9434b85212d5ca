<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class QBIWaitForm
	Inherits System.Windows.Forms.Form

	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If components IsNot Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents tmrWait As System.Windows.Forms.Timer
	Public WithEvents lblWait As System.Windows.Forms.Label
	Public WithEvents lblTitle As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(QBIWaitForm))
		Me.components = New System.ComponentModel.Container()
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.tmrWait = New System.Windows.Forms.Timer(components)
		Me.lblWait = New System.Windows.Forms.Label()
		Me.lblTitle = New System.Windows.Forms.Label()
		Me.SuspendLayout()
		'
		'ToolTip1
		'
		Me.ToolTip1.Active = True
		'
		'QBIWaitForm
		'
		Me.Text = "Results QBI"
		Me.ClientSize = New System.Drawing.Size(325, 118)
		Me.Location = New System.Drawing.Point(4, 23)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Sizable
		Me.ControlBox = True
		Me.Enabled = True
		Me.KeyPreview = False
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = False
		Me.HelpButton = False
		Me.WindowState = System.Windows.Forms.FormWindowState.Normal
		Me.Name = "QBIWaitForm"
		'
		'tmrWait
		'
		Me.tmrWait.Interval = 750
		Me.tmrWait.Enabled = True
		'
		'lblWait
		'
		Me.lblWait.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblWait.Size = New System.Drawing.Size(173, 25)
		Me.lblWait.Location = New System.Drawing.Point(74, 64)
		Me.lblWait.TabIndex = 1
		Me.lblWait.TextAlign = System.Drawing.ContentAlignment.TopLeft
		Me.lblWait.BackColor = System.Drawing.SystemColors.Control
		Me.lblWait.Enabled = True
		Me.lblWait.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblWait.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblWait.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblWait.UseMnemonic = True
		Me.lblWait.Visible = True
		Me.lblWait.AutoSize = False
		Me.lblWait.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.lblWait.Name = "lblWait"
		'
		'lblTitle
		'
		Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.TopCenter
		Me.lblTitle.Text = "Please Wait..."
		Me.lblTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblTitle.Size = New System.Drawing.Size(311, 21)
		Me.lblTitle.Location = New System.Drawing.Point(0, 26)
		Me.lblTitle.TabIndex = 0
		Me.lblTitle.BackColor = System.Drawing.SystemColors.Control
		Me.lblTitle.Enabled = True
		Me.lblTitle.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblTitle.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblTitle.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblTitle.UseMnemonic = True
		Me.lblTitle.Visible = True
		Me.lblTitle.AutoSize = False
		Me.lblTitle.BorderStyle = System.Windows.Forms.BorderStyle.None
		Me.lblTitle.Name = "lblTitle"
		Me.Controls.Add(lblWait)
		Me.Controls.Add(lblTitle)
		Me.ResumeLayout(False)
		Me.PerformLayout()
	End Sub
End Class
