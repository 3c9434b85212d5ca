<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class MessageLoadingForm
	Inherits System.Windows.Forms.Form

	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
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
	Public WithEvents Image1 As System.Windows.Forms.PictureBox
	Public WithEvents txtOneMomentPlease As System.Windows.Forms.Label

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MessageLoadingForm))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.Image1 = New System.Windows.Forms.PictureBox
		Me.txtOneMomentPlease = New System.Windows.Forms.Label
		Me.InboxControlStyler1 = New Infragistics.Win.AppStyling.Runtime.InboxControlStyler(Me.components)
		CType(Me.Image1, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.InboxControlStyler1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'Image1
		'
		Me.Image1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Image1.Image = CType(resources.GetObject("Image1.Image"), System.Drawing.Image)
		Me.Image1.Location = New System.Drawing.Point(15, 21)
		Me.Image1.Name = "Image1"
		Me.Image1.Size = New System.Drawing.Size(32, 32)
		Me.InboxControlStyler1.SetStyleSettings(Me.Image1, New Infragistics.Win.AppStyling.Runtime.InboxControlStyleSettings("", Infragistics.Win.DefaultableBoolean.[Default]))
		Me.Image1.TabIndex = 0
		Me.Image1.TabStop = False
		'
		'txtOneMomentPlease
		'
		Me.txtOneMomentPlease.BackColor = System.Drawing.Color.Transparent
		Me.txtOneMomentPlease.Cursor = System.Windows.Forms.Cursors.Default
		Me.txtOneMomentPlease.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtOneMomentPlease.ForeColor = System.Drawing.SystemColors.ControlText
		Me.txtOneMomentPlease.Location = New System.Drawing.Point(53, 31)
		Me.txtOneMomentPlease.Name = "txtOneMomentPlease"
		Me.txtOneMomentPlease.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtOneMomentPlease.Size = New System.Drawing.Size(239, 21)
		Me.InboxControlStyler1.SetStyleSettings(Me.txtOneMomentPlease, New Infragistics.Win.AppStyling.Runtime.InboxControlStyleSettings("", Infragistics.Win.DefaultableBoolean.[Default]))
		Me.txtOneMomentPlease.TabIndex = 0
		Me.txtOneMomentPlease.Text = "Please wait while Results loads your information."
		'
		'MessageLoadingForm
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ClientSize = New System.Drawing.Size(295, 81)
		Me.ControlBox = False
		Me.Controls.Add(Me.Image1)
		Me.Controls.Add(Me.txtOneMomentPlease)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Location = New System.Drawing.Point(377, 378)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "MessageLoadingForm"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowIcon = False
		Me.ShowInTaskbar = False
		Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.InboxControlStyler1.SetStyleSettings(Me, New Infragistics.Win.AppStyling.Runtime.InboxControlStyleSettings("", Infragistics.Win.DefaultableBoolean.[Default]))
		Me.Text = "Please Wait"
		CType(Me.Image1, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.InboxControlStyler1, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub
	Friend WithEvents InboxControlStyler1 As Infragistics.Win.AppStyling.Runtime.InboxControlStyler
End Class
