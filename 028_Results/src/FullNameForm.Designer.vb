<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FullNameForm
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
	Public WithEvents ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents txtFullName As VBP_Controls.ctlTextBox
	Public WithEvents txtSalutation As VBP_Controls.ctlTextBox
	Public WithEvents Label5 As System.Windows.Forms.Label
	Public WithEvents Label4 As System.Windows.Forms.Label
	Public WithEvents Frame1 As System.Windows.Forms.GroupBox
	Public WithEvents cmdOK As System.Windows.Forms.Button
	Public WithEvents txtFirstName As VBP_Controls.ctlTextBox
	Public WithEvents txtMiddleName As VBP_Controls.ctlTextBox
	Public WithEvents txtLastName As VBP_Controls.ctlTextBox
	Public WithEvents txtPrefix As VBP_Controls.ctlTextBox
	Public WithEvents txtSuffix As VBP_Controls.ctlTextBox
	Public WithEvents lblSuffix As System.Windows.Forms.Label
	Public WithEvents lblLast As System.Windows.Forms.Label
	Public WithEvents lblMiddle As System.Windows.Forms.Label
	Public WithEvents lblFirst As System.Windows.Forms.Label
	Public WithEvents lblPrefix As System.Windows.Forms.Label
	Public WithEvents fraNameDetails As System.Windows.Forms.GroupBox
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.Frame1 = New System.Windows.Forms.GroupBox()
		Me.txtFullName = New VBP_Controls.ctlTextBox()
		Me.txtSalutation = New VBP_Controls.ctlTextBox()
		Me.Label5 = New System.Windows.Forms.Label()
		Me.Label4 = New System.Windows.Forms.Label()
		Me.cmdOK = New System.Windows.Forms.Button()
		Me.fraNameDetails = New System.Windows.Forms.GroupBox()
		Me.txtFirstName = New VBP_Controls.ctlTextBox()
		Me.txtMiddleName = New VBP_Controls.ctlTextBox()
		Me.txtLastName = New VBP_Controls.ctlTextBox()
		Me.txtPrefix = New VBP_Controls.ctlTextBox()
		Me.txtSuffix = New VBP_Controls.ctlTextBox()
		Me.lblSuffix = New System.Windows.Forms.Label()
		Me.lblLast = New System.Windows.Forms.Label()
		Me.lblMiddle = New System.Windows.Forms.Label()
		Me.lblFirst = New System.Windows.Forms.Label()
		Me.lblPrefix = New System.Windows.Forms.Label()
		Me.cmdCancel = New System.Windows.Forms.Button()
		Me.Frame1.SuspendLayout()
		Me.fraNameDetails.SuspendLayout()
		Me.SuspendLayout()
		'
		'Frame1
		'
		Me.Frame1.BackColor = System.Drawing.SystemColors.Control
		Me.Frame1.Controls.Add(Me.txtFullName)
		Me.Frame1.Controls.Add(Me.txtSalutation)
		Me.Frame1.Controls.Add(Me.Label5)
		Me.Frame1.Controls.Add(Me.Label4)
		Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame1.ForeColor = System.Drawing.SystemColors.Highlight
		Me.Frame1.Location = New System.Drawing.Point(16, 202)
		Me.Frame1.Name = "Frame1"
		Me.Frame1.Padding = New System.Windows.Forms.Padding(0)
		Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame1.Size = New System.Drawing.Size(345, 85)
		Me.Frame1.TabIndex = 13
		Me.Frame1.TabStop = False
		'
		'txtFullName
		'
		Me.txtFullName.Alignment = System.Windows.Forms.HorizontalAlignment.Left
		Me.txtFullName.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.txtFullName.CaseStyle = VBP_Controls.ctlTextBox.CaseStyleType.MixedCase
		Me.txtFullName.CharacterTable = ""
		Me.txtFullName.FillChar = Global.Microsoft.VisualBasic.ChrW(95)
		Me.txtFullName.FocusSelect = False
		Me.txtFullName.Location = New System.Drawing.Point(64, 20)
		Me.txtFullName.Mask = ""
		Me.txtFullName.MaskChars = Nothing
		Me.txtFullName.MaxCharacters = 0
		Me.txtFullName.MaxLength = 0
		Me.txtFullName.MultiLine = False
		Me.txtFullName.Name = "txtFullName"
		Me.txtFullName.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
		Me.txtFullName.SelLength = 0
		Me.txtFullName.SelStart = 0
		Me.txtFullName.SelText = ""
		Me.txtFullName.Size = New System.Drawing.Size(270, 20)
		Me.txtFullName.TabIndex = 14
		Me.txtFullName.TextColor = System.Drawing.SystemColors.WindowText
		Me.txtFullName.TextLength = 0
		Me.txtFullName.TextRaw = ""
		Me.txtFullName.ToolTip = ""
		Me.txtFullName.UseFillChar = False
		'
		'txtSalutation
		'
		Me.txtSalutation.Alignment = System.Windows.Forms.HorizontalAlignment.Left
		Me.txtSalutation.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.txtSalutation.CaseStyle = VBP_Controls.ctlTextBox.CaseStyleType.MixedCase
		Me.txtSalutation.CharacterTable = ""
		Me.txtSalutation.FillChar = Global.Microsoft.VisualBasic.ChrW(95)
		Me.txtSalutation.FocusSelect = False
		Me.txtSalutation.Location = New System.Drawing.Point(64, 50)
		Me.txtSalutation.Mask = ""
		Me.txtSalutation.MaskChars = Nothing
		Me.txtSalutation.MaxCharacters = 0
		Me.txtSalutation.MaxLength = 0
		Me.txtSalutation.MultiLine = False
		Me.txtSalutation.Name = "txtSalutation"
		Me.txtSalutation.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
		Me.txtSalutation.SelLength = 0
		Me.txtSalutation.SelStart = 0
		Me.txtSalutation.SelText = ""
		Me.txtSalutation.Size = New System.Drawing.Size(270, 20)
		Me.txtSalutation.TabIndex = 17
		Me.txtSalutation.TextColor = System.Drawing.SystemColors.WindowText
		Me.txtSalutation.TextLength = 0
		Me.txtSalutation.TextRaw = ""
		Me.txtSalutation.ToolTip = ""
		Me.txtSalutation.UseFillChar = False
		'
		'Label5
		'
		Me.Label5.BackColor = System.Drawing.SystemColors.Control
		Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label5.Location = New System.Drawing.Point(8, 20)
		Me.Label5.Name = "Label5"
		Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label5.Size = New System.Drawing.Size(57, 13)
		Me.Label5.TabIndex = 16
		Me.Label5.Text = "Full Name:"
		'
		'Label4
		'
		Me.Label4.BackColor = System.Drawing.SystemColors.Control
		Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label4.Location = New System.Drawing.Point(8, 50)
		Me.Label4.Name = "Label4"
		Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label4.Size = New System.Drawing.Size(57, 13)
		Me.Label4.TabIndex = 15
		Me.Label4.Text = "Salutation:"
		'
		'cmdOK
		'
		Me.cmdOK.Location = New System.Drawing.Point(284, 24)
		Me.cmdOK.Name = "cmdOK"
		Me.cmdOK.Size = New System.Drawing.Size(75, 23)
		Me.cmdOK.TabIndex = 6
		Me.cmdOK.Text = "OK"
		'
		'fraNameDetails
		'
		Me.fraNameDetails.BackColor = System.Drawing.SystemColors.Control
		Me.fraNameDetails.Controls.Add(Me.txtFirstName)
		Me.fraNameDetails.Controls.Add(Me.txtMiddleName)
		Me.fraNameDetails.Controls.Add(Me.txtLastName)
		Me.fraNameDetails.Controls.Add(Me.txtPrefix)
		Me.fraNameDetails.Controls.Add(Me.txtSuffix)
		Me.fraNameDetails.Controls.Add(Me.lblSuffix)
		Me.fraNameDetails.Controls.Add(Me.lblLast)
		Me.fraNameDetails.Controls.Add(Me.lblMiddle)
		Me.fraNameDetails.Controls.Add(Me.lblFirst)
		Me.fraNameDetails.Controls.Add(Me.lblPrefix)
		Me.fraNameDetails.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
		Me.fraNameDetails.ForeColor = System.Drawing.Color.Black
		Me.fraNameDetails.Location = New System.Drawing.Point(16, 16)
		Me.fraNameDetails.Name = "fraNameDetails"
		Me.fraNameDetails.Padding = New System.Windows.Forms.Padding(0)
		Me.fraNameDetails.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraNameDetails.Size = New System.Drawing.Size(245, 180)
		Me.fraNameDetails.TabIndex = 0
		Me.fraNameDetails.TabStop = False
		Me.fraNameDetails.Text = "Name Details"
		'
		'txtFirstName
		'
		Me.txtFirstName.Alignment = System.Windows.Forms.HorizontalAlignment.Left
		Me.txtFirstName.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.txtFirstName.CaseStyle = VBP_Controls.ctlTextBox.CaseStyleType.MixedCase
		Me.txtFirstName.CharacterTable = ""
		Me.txtFirstName.FillChar = Global.Microsoft.VisualBasic.ChrW(95)
		Me.txtFirstName.FocusSelect = False
		Me.txtFirstName.Location = New System.Drawing.Point(52, 50)
		Me.txtFirstName.Mask = ""
		Me.txtFirstName.MaskChars = Nothing
		Me.txtFirstName.MaxCharacters = 30
		Me.txtFirstName.MaxLength = 30
		Me.txtFirstName.MultiLine = False
		Me.txtFirstName.Name = "txtFirstName"
		Me.txtFirstName.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
		Me.txtFirstName.SelLength = 0
		Me.txtFirstName.SelStart = 0
		Me.txtFirstName.SelText = ""
		Me.txtFirstName.Size = New System.Drawing.Size(179, 20)
		Me.txtFirstName.TabIndex = 2
		Me.txtFirstName.TextColor = System.Drawing.SystemColors.WindowText
		Me.txtFirstName.TextLength = 30
		Me.txtFirstName.TextRaw = ""
		Me.txtFirstName.ToolTip = ""
		Me.txtFirstName.UseFillChar = False
		'
		'txtMiddleName
		'
		Me.txtMiddleName.Alignment = System.Windows.Forms.HorizontalAlignment.Left
		Me.txtMiddleName.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.txtMiddleName.CaseStyle = VBP_Controls.ctlTextBox.CaseStyleType.MixedCase
		Me.txtMiddleName.CharacterTable = ""
		Me.txtMiddleName.FillChar = Global.Microsoft.VisualBasic.ChrW(95)
		Me.txtMiddleName.FocusSelect = False
		Me.txtMiddleName.Location = New System.Drawing.Point(52, 83)
		Me.txtMiddleName.Mask = ""
		Me.txtMiddleName.MaskChars = Nothing
		Me.txtMiddleName.MaxCharacters = 30
		Me.txtMiddleName.MaxLength = 30
		Me.txtMiddleName.MultiLine = False
		Me.txtMiddleName.Name = "txtMiddleName"
		Me.txtMiddleName.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
		Me.txtMiddleName.SelLength = 0
		Me.txtMiddleName.SelStart = 0
		Me.txtMiddleName.SelText = ""
		Me.txtMiddleName.Size = New System.Drawing.Size(179, 20)
		Me.txtMiddleName.TabIndex = 3
		Me.txtMiddleName.TextColor = System.Drawing.SystemColors.WindowText
		Me.txtMiddleName.TextLength = 30
		Me.txtMiddleName.TextRaw = ""
		Me.txtMiddleName.ToolTip = ""
		Me.txtMiddleName.UseFillChar = False
		'
		'txtLastName
		'
		Me.txtLastName.Alignment = System.Windows.Forms.HorizontalAlignment.Left
		Me.txtLastName.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.txtLastName.CaseStyle = VBP_Controls.ctlTextBox.CaseStyleType.MixedCase
		Me.txtLastName.CharacterTable = ""
		Me.txtLastName.FillChar = Global.Microsoft.VisualBasic.ChrW(95)
		Me.txtLastName.FocusSelect = False
		Me.txtLastName.Location = New System.Drawing.Point(52, 115)
		Me.txtLastName.Mask = ""
		Me.txtLastName.MaskChars = Nothing
		Me.txtLastName.MaxCharacters = 30
		Me.txtLastName.MaxLength = 30
		Me.txtLastName.MultiLine = False
		Me.txtLastName.Name = "txtLastName"
		Me.txtLastName.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
		Me.txtLastName.SelLength = 0
		Me.txtLastName.SelStart = 0
		Me.txtLastName.SelText = ""
		Me.txtLastName.Size = New System.Drawing.Size(179, 20)
		Me.txtLastName.TabIndex = 4
		Me.txtLastName.TextColor = System.Drawing.SystemColors.WindowText
		Me.txtLastName.TextLength = 30
		Me.txtLastName.TextRaw = ""
		Me.txtLastName.ToolTip = ""
		Me.txtLastName.UseFillChar = False
		'
		'txtPrefix
		'
		Me.txtPrefix.Alignment = System.Windows.Forms.HorizontalAlignment.Left
		Me.txtPrefix.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.txtPrefix.CaseStyle = VBP_Controls.ctlTextBox.CaseStyleType.MixedCase
		Me.txtPrefix.CharacterTable = ""
		Me.txtPrefix.FillChar = Global.Microsoft.VisualBasic.ChrW(95)
		Me.txtPrefix.FocusSelect = False
		Me.txtPrefix.Location = New System.Drawing.Point(52, 20)
		Me.txtPrefix.Mask = ""
		Me.txtPrefix.MaskChars = Nothing
		Me.txtPrefix.MaxCharacters = 10
		Me.txtPrefix.MaxLength = 10
		Me.txtPrefix.MultiLine = False
		Me.txtPrefix.Name = "txtPrefix"
		Me.txtPrefix.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
		Me.txtPrefix.SelLength = 0
		Me.txtPrefix.SelStart = 0
		Me.txtPrefix.SelText = ""
		Me.txtPrefix.Size = New System.Drawing.Size(63, 20)
		Me.txtPrefix.TabIndex = 1
		Me.txtPrefix.TextColor = System.Drawing.SystemColors.WindowText
		Me.txtPrefix.TextLength = 10
		Me.txtPrefix.TextRaw = ""
		Me.txtPrefix.ToolTip = ""
		Me.txtPrefix.UseFillChar = False
		'
		'txtSuffix
		'
		Me.txtSuffix.Alignment = System.Windows.Forms.HorizontalAlignment.Left
		Me.txtSuffix.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.txtSuffix.CaseStyle = VBP_Controls.ctlTextBox.CaseStyleType.MixedCase
		Me.txtSuffix.CharacterTable = ""
		Me.txtSuffix.FillChar = Global.Microsoft.VisualBasic.ChrW(95)
		Me.txtSuffix.FocusSelect = False
		Me.txtSuffix.Location = New System.Drawing.Point(52, 145)
		Me.txtSuffix.Mask = ""
		Me.txtSuffix.MaskChars = Nothing
		Me.txtSuffix.MaxCharacters = 10
		Me.txtSuffix.MaxLength = 10
		Me.txtSuffix.MultiLine = False
		Me.txtSuffix.Name = "txtSuffix"
		Me.txtSuffix.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
		Me.txtSuffix.SelLength = 0
		Me.txtSuffix.SelStart = 0
		Me.txtSuffix.SelText = ""
		Me.txtSuffix.Size = New System.Drawing.Size(63, 20)
		Me.txtSuffix.TabIndex = 5
		Me.txtSuffix.TextColor = System.Drawing.SystemColors.WindowText
		Me.txtSuffix.TextLength = 10
		Me.txtSuffix.TextRaw = ""
		Me.txtSuffix.ToolTip = ""
		Me.txtSuffix.UseFillChar = False
		'
		'lblSuffix
		'
		Me.lblSuffix.BackColor = System.Drawing.SystemColors.Control
		Me.lblSuffix.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblSuffix.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblSuffix.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblSuffix.Location = New System.Drawing.Point(8, 145)
		Me.lblSuffix.Name = "lblSuffix"
		Me.lblSuffix.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblSuffix.Size = New System.Drawing.Size(41, 13)
		Me.lblSuffix.TabIndex = 12
		Me.lblSuffix.Text = "Suffix:"
		'
		'lblLast
		'
		Me.lblLast.BackColor = System.Drawing.SystemColors.Control
		Me.lblLast.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblLast.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblLast.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblLast.Location = New System.Drawing.Point(8, 115)
		Me.lblLast.Name = "lblLast"
		Me.lblLast.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblLast.Size = New System.Drawing.Size(41, 13)
		Me.lblLast.TabIndex = 11
		Me.lblLast.Text = "Last:"
		'
		'lblMiddle
		'
		Me.lblMiddle.BackColor = System.Drawing.SystemColors.Control
		Me.lblMiddle.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblMiddle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblMiddle.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblMiddle.Location = New System.Drawing.Point(8, 84)
		Me.lblMiddle.Name = "lblMiddle"
		Me.lblMiddle.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblMiddle.Size = New System.Drawing.Size(41, 13)
		Me.lblMiddle.TabIndex = 10
		Me.lblMiddle.Text = "Middle:"
		'
		'lblFirst
		'
		Me.lblFirst.BackColor = System.Drawing.SystemColors.Control
		Me.lblFirst.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblFirst.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblFirst.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblFirst.Location = New System.Drawing.Point(8, 50)
		Me.lblFirst.Name = "lblFirst"
		Me.lblFirst.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblFirst.Size = New System.Drawing.Size(41, 13)
		Me.lblFirst.TabIndex = 9
		Me.lblFirst.Text = "First:"
		'
		'lblPrefix
		'
		Me.lblPrefix.BackColor = System.Drawing.SystemColors.Control
		Me.lblPrefix.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblPrefix.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblPrefix.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblPrefix.Location = New System.Drawing.Point(8, 20)
		Me.lblPrefix.Name = "lblPrefix"
		Me.lblPrefix.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblPrefix.Size = New System.Drawing.Size(41, 13)
		Me.lblPrefix.TabIndex = 8
		Me.lblPrefix.Text = "Prefix:"
		'
		'cmdCancel
		'
		Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.cmdCancel.Location = New System.Drawing.Point(284, 54)
		Me.cmdCancel.Name = "cmdCancel"
		Me.cmdCancel.Size = New System.Drawing.Size(75, 23)
		Me.cmdCancel.TabIndex = 7
		Me.cmdCancel.Text = "Cancel"
		'
		'FullNameForm
		'
		Me.AcceptButton = Me.cmdOK
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.CancelButton = Me.cmdCancel
		Me.ClientSize = New System.Drawing.Size(375, 297)
		Me.Controls.Add(Me.Frame1)
		Me.Controls.Add(Me.cmdOK)
		Me.Controls.Add(Me.fraNameDetails)
		Me.Controls.Add(Me.cmdCancel)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Location = New System.Drawing.Point(316, 222)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "FullNameForm"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "Detailed Name Verification"
		Me.Frame1.ResumeLayout(False)
		Me.fraNameDetails.ResumeLayout(False)
		Me.ResumeLayout(False)

	End Sub
#End Region 
End Class
