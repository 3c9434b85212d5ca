<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AboutForm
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
	Public WithEvents PictResultsLogo As System.Windows.Forms.PictureBox
	Public WithEvents _lblLabel_1 As System.Windows.Forms.Label
	Public WithEvents lblDevelopedBy As System.Windows.Forms.Label
	Public WithEvents lblEMail As System.Windows.Forms.Label
	Public WithEvents _lblLabel_9 As System.Windows.Forms.Label
	Public WithEvents lblWeb As System.Windows.Forms.Label
	Public WithEvents FraCreatedBy As System.Windows.Forms.GroupBox
	Public WithEvents cmdOK As System.Windows.Forms.Button
	Public WithEvents cmdSysInfo As System.Windows.Forms.Button
	Public WithEvents _lblDataVersions_7 As System.Windows.Forms.Label
	Public WithEvents _lblLicense_6 As System.Windows.Forms.Label
	Public WithEvents lblLoggedOn As System.Windows.Forms.Label
	Public WithEvents _lblLicense_5 As System.Windows.Forms.Label
	Public WithEvents _lblLicense_4 As System.Windows.Forms.Label
	Public WithEvents lblLicensedUsers As System.Windows.Forms.Label
	Public WithEvents _lblLicense_2 As System.Windows.Forms.Label
	Public WithEvents _lblLicense_1 As System.Windows.Forms.Label
	Public WithEvents lblRegKey As System.Windows.Forms.Label
	Public WithEvents _lblLicense_0 As System.Windows.Forms.Label
	Public WithEvents lblLicensedTo As System.Windows.Forms.Label
	Public WithEvents lblSerial As System.Windows.Forms.Label
	Public WithEvents lblTrademarkStatement As System.Windows.Forms.Label
	Public WithEvents lblDescription As System.Windows.Forms.Label
	Public WithEvents lblCopyrightStatement As System.Windows.Forms.Label
	Public WithEvents lblProtectionStatement As System.Windows.Forms.Label
	Public WithEvents lblVersion As System.Windows.Forms.Label
	Public WithEvents lblDataVersions As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
	Public WithEvents lblLabel As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
	Public WithEvents lblLicense As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AboutForm))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.PictResultsLogo = New System.Windows.Forms.PictureBox
		Me.FraCreatedBy = New System.Windows.Forms.GroupBox
		Me._lblLabel_1 = New System.Windows.Forms.Label
		Me.lblDevelopedBy = New System.Windows.Forms.Label
		Me.lblEMail = New System.Windows.Forms.Label
		Me._lblLabel_9 = New System.Windows.Forms.Label
		Me.lblWeb = New System.Windows.Forms.Label
		Me.cmdOK = New System.Windows.Forms.Button
		Me.cmdSysInfo = New System.Windows.Forms.Button
		Me._lblDataVersions_7 = New System.Windows.Forms.Label
		Me._lblLicense_6 = New System.Windows.Forms.Label
		Me.lblLoggedOn = New System.Windows.Forms.Label
		Me._lblLicense_5 = New System.Windows.Forms.Label
		Me._lblLicense_4 = New System.Windows.Forms.Label
		Me.lblLicensedUsers = New System.Windows.Forms.Label
		Me._lblLicense_2 = New System.Windows.Forms.Label
		Me._lblLicense_1 = New System.Windows.Forms.Label
		Me.lblRegKey = New System.Windows.Forms.Label
		Me._lblLicense_0 = New System.Windows.Forms.Label
		Me.lblLicensedTo = New System.Windows.Forms.Label
		Me.lblSerial = New System.Windows.Forms.Label
		Me.lblTrademarkStatement = New System.Windows.Forms.Label
		Me.lblDescription = New System.Windows.Forms.Label
		Me.lblCopyrightStatement = New System.Windows.Forms.Label
		Me.lblProtectionStatement = New System.Windows.Forms.Label
		Me.lblVersion = New System.Windows.Forms.Label
		Me.lblDataVersions = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(components)
		Me.lblLabel = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(components)
		Me.lblLicense = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(components)
		Me.Label1 = New System.Windows.Forms.Label
		CType(Me.PictResultsLogo, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.FraCreatedBy.SuspendLayout()
		CType(Me.lblDataVersions, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.lblLabel, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.lblLicense, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'PictResultsLogo
		'
		Me.PictResultsLogo.BackColor = System.Drawing.Color.Transparent
		Me.PictResultsLogo.Cursor = System.Windows.Forms.Cursors.Default
		Me.PictResultsLogo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.PictResultsLogo.ForeColor = System.Drawing.SystemColors.ControlText
		Me.PictResultsLogo.Image = CType(resources.GetObject("PictResultsLogo.Image"), System.Drawing.Image)
		Me.PictResultsLogo.Location = New System.Drawing.Point(51, 3)
		Me.PictResultsLogo.Name = "PictResultsLogo"
		Me.PictResultsLogo.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.PictResultsLogo.Size = New System.Drawing.Size(326, 75)
		Me.PictResultsLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
		Me.PictResultsLogo.TabIndex = 26
		Me.PictResultsLogo.TabStop = False
		'
		'FraCreatedBy
		'
		Me.FraCreatedBy.BackColor = System.Drawing.Color.Transparent
		Me.FraCreatedBy.Controls.Add(Me._lblLabel_1)
		Me.FraCreatedBy.Controls.Add(Me.lblDevelopedBy)
		Me.FraCreatedBy.Controls.Add(Me.lblEMail)
		Me.FraCreatedBy.Controls.Add(Me._lblLabel_9)
		Me.FraCreatedBy.Controls.Add(Me.lblWeb)
		Me.FraCreatedBy.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FraCreatedBy.ForeColor = System.Drawing.SystemColors.ControlText
		Me.FraCreatedBy.Location = New System.Drawing.Point(8, 296)
		Me.FraCreatedBy.Name = "FraCreatedBy"
		Me.FraCreatedBy.Padding = New System.Windows.Forms.Padding(0)
		Me.FraCreatedBy.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.FraCreatedBy.Size = New System.Drawing.Size(515, 176)
		Me.FraCreatedBy.TabIndex = 7
		Me.FraCreatedBy.TabStop = False
		Me.FraCreatedBy.Text = " Developed && Supported by "
		'
		'_lblLabel_1
		'
		Me._lblLabel_1.BackColor = System.Drawing.Color.Transparent
		Me._lblLabel_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblLabel_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblLabel_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblLabel.SetIndex(Me._lblLabel_1, CType(1, Short))
		Me._lblLabel_1.Location = New System.Drawing.Point(8, 116)
		Me._lblLabel_1.Name = "_lblLabel_1"
		Me._lblLabel_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblLabel_1.Size = New System.Drawing.Size(68, 23)
		Me._lblLabel_1.TabIndex = 13
		Me._lblLabel_1.Text = "Website:"
		'
		'lblDevelopedBy
		'
		Me.lblDevelopedBy.BackColor = System.Drawing.Color.Transparent
		Me.lblDevelopedBy.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblDevelopedBy.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblDevelopedBy.ForeColor = System.Drawing.Color.Black
		Me.lblDevelopedBy.Location = New System.Drawing.Point(11, 31)
		Me.lblDevelopedBy.Name = "lblDevelopedBy"
		Me.lblDevelopedBy.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblDevelopedBy.Size = New System.Drawing.Size(485, 73)
		Me.lblDevelopedBy.TabIndex = 11
		Me.lblDevelopedBy.Text = "txtDeveloped"
		'
		'lblEMail
		'
		Me.lblEMail.BackColor = System.Drawing.Color.Transparent
		Me.lblEMail.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblEMail.ForeColor = System.Drawing.Color.Blue
		Me.lblEMail.Location = New System.Drawing.Point(79, 150)
		Me.lblEMail.Name = "lblEMail"
		Me.lblEMail.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblEMail.Size = New System.Drawing.Size(314, 16)
		Me.lblEMail.TabIndex = 10
		Me.lblEMail.Text = "support@vendor.example"
		'
		'_lblLabel_9
		'
		Me._lblLabel_9.BackColor = System.Drawing.Color.Transparent
		Me._lblLabel_9.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblLabel_9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblLabel_9.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblLabel.SetIndex(Me._lblLabel_9, CType(9, Short))
		Me._lblLabel_9.Location = New System.Drawing.Point(11, 150)
		Me._lblLabel_9.Name = "_lblLabel_9"
		Me._lblLabel_9.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblLabel_9.Size = New System.Drawing.Size(52, 25)
		Me._lblLabel_9.TabIndex = 9
		Me._lblLabel_9.Text = "E-Mail:"
		'
		'lblWeb
		'
		Me.lblWeb.AutoSize = True
		Me.lblWeb.BackColor = System.Drawing.Color.Transparent
		Me.lblWeb.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblWeb.ForeColor = System.Drawing.Color.Blue
		Me.lblWeb.Location = New System.Drawing.Point(79, 116)
		Me.lblWeb.Name = "lblWeb"
		Me.lblWeb.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblWeb.Size = New System.Drawing.Size(314, 17)
		Me.lblWeb.TabIndex = 8
		Me.lblWeb.Text = "http://www.vendor.example"
		'
		'cmdOK
		'
		Me.cmdOK.Location = New System.Drawing.Point(440, 508)
		Me.cmdOK.Name = "cmdOK"
		Me.cmdOK.Size = New System.Drawing.Size(83, 25)
		Me.cmdOK.TabIndex = 0
		Me.cmdOK.Text = "OK"
		'
		'cmdSysInfo
		'
		Me.cmdSysInfo.Location = New System.Drawing.Point(440, 555)
		Me.cmdSysInfo.Name = "cmdSysInfo"
		Me.cmdSysInfo.Size = New System.Drawing.Size(83, 25)
		Me.cmdSysInfo.TabIndex = 1
		Me.cmdSysInfo.Text = "&System Info..."
		'
		'_lblDataVersions_7
		'
		Me._lblDataVersions_7.BackColor = System.Drawing.Color.Transparent
		Me._lblDataVersions_7.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblDataVersions_7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblDataVersions_7.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblDataVersions.SetIndex(Me._lblDataVersions_7, CType(7, Short))
		Me._lblDataVersions_7.Location = New System.Drawing.Point(-1, 366)
		Me._lblDataVersions_7.Name = "_lblDataVersions_7"
		Me._lblDataVersions_7.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblDataVersions_7.Size = New System.Drawing.Size(427, 14)
		Me._lblDataVersions_7.TabIndex = 28
		'
		'_lblLicense_6
		'
		Me._lblLicense_6.BackColor = System.Drawing.Color.Transparent
		Me._lblLicense_6.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblLicense_6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblLicense_6.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblLicense.SetIndex(Me._lblLicense_6, CType(6, Short))
		Me._lblLicense_6.Location = New System.Drawing.Point(308, 185)
		Me._lblLicense_6.Name = "_lblLicense_6"
		Me._lblLicense_6.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblLicense_6.Size = New System.Drawing.Size(72, 16)
		Me._lblLicense_6.TabIndex = 25
		Me._lblLicense_6.Text = "Currently Logged-on: "
		'
		'lblLoggedOn
		'
		Me.lblLoggedOn.BackColor = System.Drawing.Color.Transparent
		Me.lblLoggedOn.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblLoggedOn.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblLoggedOn.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblLoggedOn.Location = New System.Drawing.Point(379, 185)
		Me.lblLoggedOn.Name = "lblLoggedOn"
		Me.lblLoggedOn.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblLoggedOn.Size = New System.Drawing.Size(144, 16)
		Me.lblLoggedOn.TabIndex = 24
		Me.lblLoggedOn.Text = "txtLoggedOn"
		'
		'_lblLicense_5
		'
		Me._lblLicense_5.BackColor = System.Drawing.Color.Transparent
		Me._lblLicense_5.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblLicense_5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblLicense_5.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblLicense.SetIndex(Me._lblLicense_5, CType(5, Short))
		Me._lblLicense_5.Location = New System.Drawing.Point(16, 117)
		Me._lblLicense_5.Name = "_lblLicense_5"
		Me._lblLicense_5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblLicense_5.Size = New System.Drawing.Size(46, 16)
		Me._lblLicense_5.TabIndex = 23
		Me._lblLicense_5.Text = "Serial Number: "
		Me._lblLicense_5.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'_lblLicense_4
		'
		Me._lblLicense_4.BackColor = System.Drawing.Color.Transparent
		Me._lblLicense_4.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblLicense_4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblLicense_4.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblLicense.SetIndex(Me._lblLicense_4, CType(4, Short))
		Me._lblLicense_4.Location = New System.Drawing.Point(204, 150)
		Me._lblLicense_4.Name = "_lblLicense_4"
		Me._lblLicense_4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblLicense_4.Size = New System.Drawing.Size(89, 16)
		Me._lblLicense_4.TabIndex = 22
		Me._lblLicense_4.Text = "Key: "
		Me._lblLicense_4.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'lblLicensedUsers
		'
		Me.lblLicensedUsers.BackColor = System.Drawing.Color.Transparent
		Me.lblLicensedUsers.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblLicensedUsers.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblLicensedUsers.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblLicensedUsers.Location = New System.Drawing.Point(379, 224)
		Me.lblLicensedUsers.Name = "lblLicensedUsers"
		Me.lblLicensedUsers.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblLicensedUsers.Size = New System.Drawing.Size(144, 16)
		Me.lblLicensedUsers.TabIndex = 20
		Me.lblLicensedUsers.Text = "txtUsers"
		'
		'_lblLicense_2
		'
		Me._lblLicense_2.BackColor = System.Drawing.Color.Transparent
		Me._lblLicense_2.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblLicense_2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblLicense_2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblLicense.SetIndex(Me._lblLicense_2, CType(2, Short))
		Me._lblLicense_2.Location = New System.Drawing.Point(308, 224)
		Me._lblLicense_2.Name = "_lblLicense_2"
		Me._lblLicense_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblLicense_2.Size = New System.Drawing.Size(69, 16)
		Me._lblLicense_2.TabIndex = 19
		Me._lblLicense_2.Text = "Licensed Users: "
		'
		'_lblLicense_1
		'
		Me._lblLicense_1.BackColor = System.Drawing.Color.Transparent
		Me._lblLicense_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblLicense_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblLicense_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblLicense.SetIndex(Me._lblLicense_1, CType(1, Short))
		Me._lblLicense_1.Location = New System.Drawing.Point(16, 150)
		Me._lblLicense_1.Name = "_lblLicense_1"
		Me._lblLicense_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblLicense_1.Size = New System.Drawing.Size(76, 16)
		Me._lblLicense_1.TabIndex = 18
		Me._lblLicense_1.Text = "License Type: "
		Me._lblLicense_1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'lblRegKey
		'
		Me.lblRegKey.BackColor = System.Drawing.Color.Transparent
		Me.lblRegKey.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblRegKey.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblRegKey.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblRegKey.Location = New System.Drawing.Point(308, 150)
		Me.lblRegKey.Name = "lblRegKey"
		Me.lblRegKey.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblRegKey.Size = New System.Drawing.Size(144, 16)
		Me.lblRegKey.TabIndex = 17
		Me.lblRegKey.Text = "txtRegKey"
		'
		'_lblLicense_0
		'
		Me._lblLicense_0.BackColor = System.Drawing.Color.Transparent
		Me._lblLicense_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblLicense_0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblLicense_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblLicense.SetIndex(Me._lblLicense_0, CType(0, Short))
		Me._lblLicense_0.Location = New System.Drawing.Point(16, 185)
		Me._lblLicense_0.Name = "_lblLicense_0"
		Me._lblLicense_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblLicense_0.Size = New System.Drawing.Size(76, 16)
		Me._lblLicense_0.TabIndex = 16
		Me._lblLicense_0.Text = "Licensed To: "
		'
		'lblLicensedTo
		'
		Me.lblLicensedTo.BackColor = System.Drawing.Color.Transparent
		Me.lblLicensedTo.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblLicensedTo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblLicensedTo.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblLicensedTo.Location = New System.Drawing.Point(87, 185)
		Me.lblLicensedTo.Name = "lblLicensedTo"
		Me.lblLicensedTo.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblLicensedTo.Size = New System.Drawing.Size(181, 71)
		Me.lblLicensedTo.TabIndex = 15
		Me.lblLicensedTo.Text = "txtLicensedTo"
		'
		'lblSerial
		'
		Me.lblSerial.BackColor = System.Drawing.Color.Transparent
		Me.lblSerial.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblSerial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblSerial.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblSerial.Location = New System.Drawing.Point(87, 117)
		Me.lblSerial.Name = "lblSerial"
		Me.lblSerial.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblSerial.Size = New System.Drawing.Size(197, 16)
		Me.lblSerial.TabIndex = 14
		Me.lblSerial.Text = "txtSerial"
		'
		'lblTrademarkStatement
		'
		Me.lblTrademarkStatement.BackColor = System.Drawing.Color.Transparent
		Me.lblTrademarkStatement.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblTrademarkStatement.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblTrademarkStatement.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblTrademarkStatement.Location = New System.Drawing.Point(311, 475)
		Me.lblTrademarkStatement.Name = "lblTrademarkStatement"
		Me.lblTrademarkStatement.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblTrademarkStatement.Size = New System.Drawing.Size(212, 30)
		Me.lblTrademarkStatement.TabIndex = 12
		Me.lblTrademarkStatement.Text = "Results® is a Registered Trademark."
		Me.lblTrademarkStatement.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'lblDescription
		'
		Me.lblDescription.BackColor = System.Drawing.Color.Transparent
		Me.lblDescription.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblDescription.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblDescription.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblDescription.Location = New System.Drawing.Point(87, 150)
		Me.lblDescription.Name = "lblDescription"
		Me.lblDescription.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblDescription.Size = New System.Drawing.Size(197, 16)
		Me.lblDescription.TabIndex = 6
		Me.lblDescription.Text = "txtDescription"
		'
		'lblCopyrightStatement
		'
		Me.lblCopyrightStatement.BackColor = System.Drawing.Color.Transparent
		Me.lblCopyrightStatement.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblCopyrightStatement.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblCopyrightStatement.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblCopyrightStatement.Location = New System.Drawing.Point(8, 475)
		Me.lblCopyrightStatement.Name = "lblCopyrightStatement"
		Me.lblCopyrightStatement.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblCopyrightStatement.Size = New System.Drawing.Size(307, 30)
		Me.lblCopyrightStatement.TabIndex = 4
		Me.lblCopyrightStatement.Text = "Copyright © 2002- Example Software, Inc."
		'
		'lblProtectionStatement
		'
		Me.lblProtectionStatement.BackColor = System.Drawing.Color.Transparent
		Me.lblProtectionStatement.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblProtectionStatement.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblProtectionStatement.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblProtectionStatement.Location = New System.Drawing.Point(8, 505)
		Me.lblProtectionStatement.Name = "lblProtectionStatement"
		Me.lblProtectionStatement.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblProtectionStatement.Size = New System.Drawing.Size(393, 97)
		Me.lblProtectionStatement.TabIndex = 3
		Me.lblProtectionStatement.Text = resources.GetString("lblProtectionStatement.Text")
		'
		'lblVersion
		'
		Me.lblVersion.BackColor = System.Drawing.Color.Transparent
		Me.lblVersion.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblVersion.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblVersion.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblVersion.Location = New System.Drawing.Point(379, 117)
		Me.lblVersion.Name = "lblVersion"
		Me.lblVersion.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblVersion.Size = New System.Drawing.Size(144, 16)
		Me.lblVersion.TabIndex = 2
		Me.lblVersion.Text = "txtVersion"
		'
		'Label1
		'
		Me.Label1.BackColor = System.Drawing.Color.Transparent
		Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label1.Location = New System.Drawing.Point(308, 117)
		Me.Label1.Name = "Label1"
		Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label1.Size = New System.Drawing.Size(60, 16)
		Me.Label1.TabIndex = 29
		Me.Label1.Text = "Version: "
		'
		'AboutForm
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 17.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ClientSize = New System.Drawing.Size(535, 611)
		Me.Controls.Add(Me.Label1)
		Me.Controls.Add(Me.PictResultsLogo)
		Me.Controls.Add(Me.FraCreatedBy)
		Me.Controls.Add(Me.cmdOK)
		Me.Controls.Add(Me.cmdSysInfo)
		Me.Controls.Add(Me._lblDataVersions_7)
		Me.Controls.Add(Me._lblLicense_6)
		Me.Controls.Add(Me.lblLoggedOn)
		Me.Controls.Add(Me._lblLicense_5)
		Me.Controls.Add(Me._lblLicense_4)
		Me.Controls.Add(Me.lblLicensedUsers)
		Me.Controls.Add(Me._lblLicense_2)
		Me.Controls.Add(Me._lblLicense_1)
		Me.Controls.Add(Me.lblRegKey)
		Me.Controls.Add(Me._lblLicense_0)
		Me.Controls.Add(Me.lblLicensedTo)
		Me.Controls.Add(Me.lblSerial)
		Me.Controls.Add(Me.lblTrademarkStatement)
		Me.Controls.Add(Me.lblDescription)
		Me.Controls.Add(Me.lblCopyrightStatement)
		Me.Controls.Add(Me.lblProtectionStatement)
		Me.Controls.Add(Me.lblVersion)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.KeyPreview = True
		Me.Location = New System.Drawing.Point(66, 108)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "AboutForm"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "About ResultsCRM"
		CType(Me.PictResultsLogo, System.ComponentModel.ISupportInitialize).EndInit()
		Me.FraCreatedBy.ResumeLayout(False)
		Me.FraCreatedBy.PerformLayout()
		CType(Me.lblDataVersions, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.lblLabel, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.lblLicense, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
	Public WithEvents Label1 As System.Windows.Forms.Label
#End Region 
End Class
