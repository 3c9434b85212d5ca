<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class StartWizardForm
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
	Public WithEvents Picture2 As System.Windows.Forms.PictureBox
	Public WithEvents cmdImport As System.Windows.Forms.Button
	Public WithEvents cmdContactTypes As System.Windows.Forms.Button
	Public WithEvents cmdExit As System.Windows.Forms.Button
	Public WithEvents cmdNext As System.Windows.Forms.Button
	Public WithEvents cmdBack As System.Windows.Forms.Button
	Public WithEvents Picture1 As System.Windows.Forms.Panel
	Public WithEvents cmdGroups As System.Windows.Forms.Button
	Public WithEvents cmdUsers As System.Windows.Forms.Button
	Public WithEvents cmdConfig As System.Windows.Forms.Button
	Public WithEvents cmdTutorial As System.Windows.Forms.Button
	Public WithEvents lblTitle As System.Windows.Forms.Label
	Public WithEvents img16BitColor As System.Windows.Forms.PictureBox
	Public WithEvents img8BitColor As System.Windows.Forms.PictureBox
	Public WithEvents lblText As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(StartWizardForm))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.Picture2 = New System.Windows.Forms.PictureBox
		Me.cmdImport = New System.Windows.Forms.Button
		Me.cmdContactTypes = New System.Windows.Forms.Button
		Me.Picture1 = New System.Windows.Forms.Panel
		Me.cmdExit = New System.Windows.Forms.Button
		Me.cmdNext = New System.Windows.Forms.Button
		Me.cmdBack = New System.Windows.Forms.Button
		Me.cmdGroups = New System.Windows.Forms.Button
		Me.cmdUsers = New System.Windows.Forms.Button
		Me.cmdConfig = New System.Windows.Forms.Button
		Me.cmdTutorial = New System.Windows.Forms.Button
		Me.lblTitle = New System.Windows.Forms.Label
		Me.img16BitColor = New System.Windows.Forms.PictureBox
		Me.img8BitColor = New System.Windows.Forms.PictureBox
		Me.lblText = New System.Windows.Forms.Label
		CType(Me.Picture2, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.Picture1.SuspendLayout()
		CType(Me.img16BitColor, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.img8BitColor, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		Me.Picture2.BackColor = System.Drawing.SystemColors.Control
		Me.Picture2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.Picture2.Cursor = System.Windows.Forms.Cursors.Default
		Me.Picture2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Picture2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Picture2.Location = New System.Drawing.Point(162, 0)
		Me.Picture2.Name = "Picture2"
		Me.Picture2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Picture2.Size = New System.Drawing.Size(2, 296)
		Me.Picture2.TabIndex = 11
		Me.Picture2.TabStop = False
		Me.cmdImport.BackColor = System.Drawing.SystemColors.Control
		Me.cmdImport.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdImport.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdImport.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdImport.Location = New System.Drawing.Point(268, 201)
		Me.cmdImport.Name = "cmdImport"
		Me.cmdImport.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdImport.Size = New System.Drawing.Size(133, 23)
		Me.cmdImport.TabIndex = 7
		Me.cmdImport.Text = "&Import..."
		Me.cmdImport.UseVisualStyleBackColor = True
		Me.cmdImport.Visible = False
		Me.cmdContactTypes.BackColor = System.Drawing.SystemColors.Control
		Me.cmdContactTypes.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdContactTypes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdContactTypes.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdContactTypes.Location = New System.Drawing.Point(268, 260)
		Me.cmdContactTypes.Name = "cmdContactTypes"
		Me.cmdContactTypes.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdContactTypes.Size = New System.Drawing.Size(133, 23)
		Me.cmdContactTypes.TabIndex = 6
		Me.cmdContactTypes.Text = "Setup Contact &Types"
		Me.cmdContactTypes.UseVisualStyleBackColor = True
		Me.cmdContactTypes.Visible = False
		Me.Picture1.BackColor = System.Drawing.SystemColors.Control
		Me.Picture1.Controls.Add(Me.cmdExit)
		Me.Picture1.Controls.Add(Me.cmdNext)
		Me.Picture1.Controls.Add(Me.cmdBack)
		Me.Picture1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Picture1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Picture1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Picture1.Location = New System.Drawing.Point(0, 295)
		Me.Picture1.Name = "Picture1"
		Me.Picture1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Picture1.Size = New System.Drawing.Size(525, 49)
		Me.Picture1.TabIndex = 3
		Me.Picture1.TabStop = True
		Me.cmdExit.BackColor = System.Drawing.SystemColors.Control
		Me.cmdExit.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdExit.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.cmdExit.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdExit.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdExit.Location = New System.Drawing.Point(442, 15)
		Me.cmdExit.Name = "cmdExit"
		Me.cmdExit.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdExit.Size = New System.Drawing.Size(75, 23)
		Me.cmdExit.TabIndex = 2
		Me.cmdExit.Text = "&Exit"
		Me.cmdExit.UseVisualStyleBackColor = True
		Me.cmdNext.BackColor = System.Drawing.SystemColors.Control
		Me.cmdNext.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdNext.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdNext.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdNext.Location = New System.Drawing.Point(361, 15)
		Me.cmdNext.Name = "cmdNext"
		Me.cmdNext.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdNext.Size = New System.Drawing.Size(75, 23)
		Me.cmdNext.TabIndex = 0
		Me.cmdNext.Text = "&Next >"
		Me.cmdNext.UseVisualStyleBackColor = True
		Me.cmdBack.BackColor = System.Drawing.SystemColors.Control
		Me.cmdBack.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdBack.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdBack.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdBack.Location = New System.Drawing.Point(280, 15)
		Me.cmdBack.Name = "cmdBack"
		Me.cmdBack.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdBack.Size = New System.Drawing.Size(75, 23)
		Me.cmdBack.TabIndex = 1
		Me.cmdBack.Text = "< &Back"
		Me.cmdBack.UseVisualStyleBackColor = True
		Me.cmdGroups.BackColor = System.Drawing.SystemColors.Control
		Me.cmdGroups.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdGroups.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdGroups.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdGroups.Location = New System.Drawing.Point(268, 208)
		Me.cmdGroups.Name = "cmdGroups"
		Me.cmdGroups.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdGroups.Size = New System.Drawing.Size(133, 23)
		Me.cmdGroups.TabIndex = 10
		Me.cmdGroups.Text = "Setup &Groups"
		Me.cmdGroups.UseVisualStyleBackColor = True
		Me.cmdGroups.Visible = False
		Me.cmdUsers.BackColor = System.Drawing.SystemColors.Control
		Me.cmdUsers.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdUsers.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdUsers.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdUsers.Location = New System.Drawing.Point(268, 126)
		Me.cmdUsers.Name = "cmdUsers"
		Me.cmdUsers.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdUsers.Size = New System.Drawing.Size(133, 23)
		Me.cmdUsers.TabIndex = 8
		Me.cmdUsers.Text = "Setup &Users"
		Me.cmdUsers.UseVisualStyleBackColor = True
		Me.cmdUsers.Visible = False
		Me.cmdConfig.BackColor = System.Drawing.SystemColors.Control
		Me.cmdConfig.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdConfig.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdConfig.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdConfig.Location = New System.Drawing.Point(268, 130)
		Me.cmdConfig.Name = "cmdConfig"
		Me.cmdConfig.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdConfig.Size = New System.Drawing.Size(133, 23)
		Me.cmdConfig.TabIndex = 9
		Me.cmdConfig.Text = "&Configuration Options..."
		Me.cmdConfig.UseVisualStyleBackColor = True
		Me.cmdConfig.Visible = False
		Me.cmdTutorial.BackColor = System.Drawing.SystemColors.Control
		Me.cmdTutorial.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdTutorial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdTutorial.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdTutorial.Location = New System.Drawing.Point(268, 104)
		Me.cmdTutorial.Name = "cmdTutorial"
		Me.cmdTutorial.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdTutorial.Size = New System.Drawing.Size(133, 23)
		Me.cmdTutorial.TabIndex = 12
		Me.cmdTutorial.Text = "&Tutorial..."
		Me.cmdTutorial.UseVisualStyleBackColor = True
		Me.cmdTutorial.Visible = False
		Me.lblTitle.BackColor = System.Drawing.SystemColors.Window
		Me.lblTitle.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblTitle.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
		Me.lblTitle.Location = New System.Drawing.Point(204, 7)
		Me.lblTitle.Name = "lblTitle"
		Me.lblTitle.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblTitle.Size = New System.Drawing.Size(285, 45)
		Me.lblTitle.TabIndex = 4
		Me.lblTitle.Text = "Welcome to the Results Startup Wizard"
		Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.TopCenter
		Me.img16BitColor.Cursor = System.Windows.Forms.Cursors.Default
		Me.img16BitColor.Image = CType(resources.GetObject("img16BitColor.Image"), System.Drawing.Image)
		Me.img16BitColor.Location = New System.Drawing.Point(0, 0)
		Me.img16BitColor.Name = "img16BitColor"
		Me.img16BitColor.Size = New System.Drawing.Size(164, 293)
		Me.img16BitColor.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
		Me.img16BitColor.TabIndex = 13
		Me.img16BitColor.TabStop = False
		Me.img8BitColor.Cursor = System.Windows.Forms.Cursors.Default
		Me.img8BitColor.Image = CType(resources.GetObject("img8BitColor.Image"), System.Drawing.Image)
		Me.img8BitColor.Location = New System.Drawing.Point(0, 0)
		Me.img8BitColor.Name = "img8BitColor"
		Me.img8BitColor.Size = New System.Drawing.Size(164, 293)
		Me.img8BitColor.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
		Me.img8BitColor.TabIndex = 14
		Me.img8BitColor.TabStop = False
		Me.img8BitColor.Visible = False
		Me.lblText.BackColor = System.Drawing.SystemColors.Window
		Me.lblText.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblText.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblText.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lblText.Location = New System.Drawing.Point(184, 59)
		Me.lblText.Name = "lblText"
		Me.lblText.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblText.Size = New System.Drawing.Size(321, 233)
		Me.lblText.TabIndex = 5
		Me.AcceptButton = Me.cmdNext
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Window
		Me.CancelButton = Me.cmdExit
		Me.ClientSize = New System.Drawing.Size(523, 344)
		Me.ControlBox = False
		Me.Controls.Add(Me.Picture2)
		Me.Controls.Add(Me.cmdImport)
		Me.Controls.Add(Me.cmdContactTypes)
		Me.Controls.Add(Me.Picture1)
		Me.Controls.Add(Me.cmdGroups)
		Me.Controls.Add(Me.cmdTutorial)
		Me.Controls.Add(Me.lblTitle)
		Me.Controls.Add(Me.img16BitColor)
		Me.Controls.Add(Me.img8BitColor)
		Me.Controls.Add(Me.cmdUsers)
		Me.Controls.Add(Me.cmdConfig)
		Me.Controls.Add(Me.lblText)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Location = New System.Drawing.Point(201, 130)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "StartWizardForm"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "Results Startup Wizard"
		CType(Me.Picture2, System.ComponentModel.ISupportInitialize).EndInit()
		Me.Picture1.ResumeLayout(False)
		CType(Me.img16BitColor, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.img8BitColor, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub
#End Region 
End Class
