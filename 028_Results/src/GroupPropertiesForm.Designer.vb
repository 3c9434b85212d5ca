<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GroupPropertiesForm
	Inherits System.Windows.Forms.Form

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
	Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
	Friend WithEvents cmdOK As System.Windows.Forms.Button
	Friend WithEvents chkViewOnly As System.Windows.Forms.CheckBox
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(GroupPropertiesForm))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.cmdOK = New System.Windows.Forms.Button()
		Me.chkViewOnly = New System.Windows.Forms.CheckBox()
		Me.SuspendLayout()
		'
		'cmdOK
		'
		Me.cmdOK.Location = New System.Drawing.Point(36, 36)
		Me.cmdOK.Name = "cmdOK"
		Me.cmdOK.Size = New System.Drawing.Size(75, 23)
		Me.cmdOK.TabIndex = 1
		Me.cmdOK.Text = "OK"
		'
		'chkViewOnly
		'
		Me.chkViewOnly.BackColor = System.Drawing.SystemColors.Control
		Me.chkViewOnly.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkViewOnly.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkViewOnly.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkViewOnly.Location = New System.Drawing.Point(48, 8)
		Me.chkViewOnly.Name = "chkViewOnly"
		Me.chkViewOnly.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkViewOnly.Size = New System.Drawing.Size(81, 17)
		Me.chkViewOnly.TabIndex = 0
		Me.chkViewOnly.Text = "View Only"
		Me.chkViewOnly.UseVisualStyleBackColor = True
		'
		'GroupPropertiesForm
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ClientSize = New System.Drawing.Size(176, 65)
		Me.Controls.Add(Me.cmdOK)
		Me.Controls.Add(Me.chkViewOnly)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Location = New System.Drawing.Point(862, 284)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "GroupPropertiesForm"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "Group Properties"
		Me.ResumeLayout(False)

	End Sub
#End Region 
End Class
