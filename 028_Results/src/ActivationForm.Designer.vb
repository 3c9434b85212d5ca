<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ActivationForm
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()>  Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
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
	Public WithEvents _lblLicense_4 As System.Windows.Forms.Label
	Public WithEvents _lblLicense_0 As System.Windows.Forms.Label
	Public WithEvents _lblLabel_3 As System.Windows.Forms.Label
	Public WithEvents _lblLabel_4 As System.Windows.Forms.Label
	Public WithEvents _lneLine_1 As Microsoft.VisualBasic.PowerPacks.LineShape
	Public WithEvents _lblLicense_12 As System.Windows.Forms.Label
	Public WithEvents _lblLicense_13 As System.Windows.Forms.Label
	Public WithEvents txtPassword As VBP_Controls.ctlTextBox
	Public WithEvents txtLicenseID As VBP_Controls.ctlDoubleBox
	Public WithEvents cmdProxy As System.Windows.Forms.Button
	Public WithEvents cmdValidKey As System.Windows.Forms.Button
	Public WithEvents cmdWeb As System.Windows.Forms.Button
	Public WithEvents _SSTab_Activation_TabPage0 As System.Windows.Forms.TabPage
	Public WithEvents _lblLicense_9 As System.Windows.Forms.Label
	Public WithEvents _lblLicense_8 As System.Windows.Forms.Label
	Public WithEvents _lblLicense_7 As System.Windows.Forms.Label
	Public WithEvents _lblLicense_3 As System.Windows.Forms.Label
	Public WithEvents _lblLicense_6 As System.Windows.Forms.Label
	Public WithEvents lblCodeEntry As System.Windows.Forms.Label
	Public WithEvents lblComputerID As System.Windows.Forms.Label
	Public WithEvents _lblLabel_0 As System.Windows.Forms.Label
	Public WithEvents _lblLabel_1 As System.Windows.Forms.Label
	Public WithEvents _lblLabel_2 As System.Windows.Forms.Label
	Public WithEvents _lneLine_0 As Microsoft.VisualBasic.PowerPacks.LineShape
	Public WithEvents _lneLine_3 As Microsoft.VisualBasic.PowerPacks.LineShape
	Public WithEvents _lblLicense_10 As System.Windows.Forms.Label
	Public WithEvents _lblLicense_11 As System.Windows.Forms.Label
	Public WithEvents cmdGetCode2 As System.Windows.Forms.Button
	Public WithEvents txtRegKey2 As VBP_Controls.ctlDoubleBox
	Public WithEvents txtRegKey1 As VBP_Controls.ctlDoubleBox
	Public WithEvents cmdValidRegKey As System.Windows.Forms.Button
	Public WithEvents _SSTab_Activation_TabPage1 As System.Windows.Forms.TabPage
	Public WithEvents _lblText_1 As System.Windows.Forms.Label
	Public WithEvents _lblText_2 As System.Windows.Forms.Label
	Public WithEvents _lblText_3 As System.Windows.Forms.Label
	Public WithEvents _lblText_4 As System.Windows.Forms.Label
	Public WithEvents _lblText_5 As System.Windows.Forms.Label
	Public WithEvents _lblText_0 As System.Windows.Forms.Label
	Public WithEvents _lblText_6 As System.Windows.Forms.Label
	Public WithEvents _lblText_7 As System.Windows.Forms.Label
	Public WithEvents _lblText_8 As System.Windows.Forms.Label
	Public WithEvents txtCompany As System.Windows.Forms.TextBox
	Public WithEvents TxtUser As System.Windows.Forms.TextBox
	Public WithEvents txtAddr1 As System.Windows.Forms.TextBox
	Public WithEvents txtAddr2 As System.Windows.Forms.TextBox
	Public WithEvents txtAddr3 As System.Windows.Forms.TextBox
	Public WithEvents txtPhone1 As System.Windows.Forms.TextBox
	Public WithEvents txtPhone2 As System.Windows.Forms.TextBox
	Public WithEvents txtSerialText As System.Windows.Forms.TextBox
	Public WithEvents cmdSave As System.Windows.Forms.Button
	Public WithEvents txtSerialNum As System.Windows.Forms.TextBox
	Public WithEvents _SSTab_Activation_TabPage2 As System.Windows.Forms.TabPage
	Public WithEvents _lblLicense_14 As System.Windows.Forms.Label
	Public WithEvents _lblLicense_15 As System.Windows.Forms.Label
	Public WithEvents cmdRegCDKey As System.Windows.Forms.Button
	Public WithEvents txtKey As VBP_Controls.ctlTextBox
	Public WithEvents _SSTab_Activation_TabPage3 As System.Windows.Forms.TabPage
	Public WithEvents SSTab_Activation As System.Windows.Forms.TabControl
	Public WithEvents cmdOK As System.Windows.Forms.Button
	Public WithEvents _lblLabel_5 As System.Windows.Forms.Label
	Public WithEvents lblNumDays As System.Windows.Forms.Label
	Public WithEvents fraDemo As System.Windows.Forms.Panel
	Public WithEvents _lblLicense_5 As System.Windows.Forms.Label
	Public WithEvents lblSerial As System.Windows.Forms.Label
	Public WithEvents lblLicensedUsers As System.Windows.Forms.Label
	Public WithEvents _lblLicense_2 As System.Windows.Forms.Label
	Public WithEvents _lblLicense_1 As System.Windows.Forms.Label
	Public WithEvents lblDescription As System.Windows.Forms.Label
	Public WithEvents fraLicense As System.Windows.Forms.Panel
	Public WithEvents PictResultsLogo As System.Windows.Forms.PictureBox
	Public WithEvents lblLabel As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
	Public WithEvents lblLicense As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
	Public WithEvents lblText As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
	Public WithEvents lneLine As LineShapeArray
	Public WithEvents ShapeContainer2 As Microsoft.VisualBasic.PowerPacks.ShapeContainer
	Public WithEvents ShapeContainer1 As Microsoft.VisualBasic.PowerPacks.ShapeContainer
	Friend WithEvents Label1 As System.Windows.Forms.Label
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ActivationForm))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.ShapeContainer2 = New Microsoft.VisualBasic.PowerPacks.ShapeContainer()
		Me._lneLine_0 = New Microsoft.VisualBasic.PowerPacks.LineShape()
		Me._lneLine_3 = New Microsoft.VisualBasic.PowerPacks.LineShape()
		Me.ShapeContainer1 = New Microsoft.VisualBasic.PowerPacks.ShapeContainer()
		Me._lneLine_1 = New Microsoft.VisualBasic.PowerPacks.LineShape()
		Me.SSTab_Activation = New System.Windows.Forms.TabControl()
		Me._SSTab_Activation_TabPage1 = New System.Windows.Forms.TabPage()
		Me._lblLicense_10 = New System.Windows.Forms.Label()
		Me._lblLicense_9 = New System.Windows.Forms.Label()
		Me._lblLicense_8 = New System.Windows.Forms.Label()
		Me._lblLicense_7 = New System.Windows.Forms.Label()
		Me._lblLicense_3 = New System.Windows.Forms.Label()
		Me._lblLicense_6 = New System.Windows.Forms.Label()
		Me.lblCodeEntry = New System.Windows.Forms.Label()
		Me._lblLabel_0 = New System.Windows.Forms.Label()
		Me._lblLabel_1 = New System.Windows.Forms.Label()
		Me._lblLabel_2 = New System.Windows.Forms.Label()
		Me._lblLicense_11 = New System.Windows.Forms.Label()
		Me.cmdGetCode2 = New System.Windows.Forms.Button()
		Me.txtRegKey2 = New VBP_Controls.ctlDoubleBox()
		Me.txtRegKey1 = New VBP_Controls.ctlDoubleBox()
		Me.cmdValidRegKey = New System.Windows.Forms.Button()
		Me.lblComputerID = New System.Windows.Forms.Label()
		Me._SSTab_Activation_TabPage0 = New System.Windows.Forms.TabPage()
		Me._lblLicense_4 = New System.Windows.Forms.Label()
		Me._lblLicense_0 = New System.Windows.Forms.Label()
		Me._lblLabel_3 = New System.Windows.Forms.Label()
		Me._lblLabel_4 = New System.Windows.Forms.Label()
		Me._lblLicense_12 = New System.Windows.Forms.Label()
		Me._lblLicense_13 = New System.Windows.Forms.Label()
		Me.txtPassword = New VBP_Controls.ctlTextBox()
		Me.txtLicenseID = New VBP_Controls.ctlDoubleBox()
		Me.cmdProxy = New System.Windows.Forms.Button()
		Me.cmdValidKey = New System.Windows.Forms.Button()
		Me.cmdWeb = New System.Windows.Forms.Button()
		Me._SSTab_Activation_TabPage2 = New System.Windows.Forms.TabPage()
		Me._lblText_1 = New System.Windows.Forms.Label()
		Me._lblText_2 = New System.Windows.Forms.Label()
		Me._lblText_3 = New System.Windows.Forms.Label()
		Me._lblText_4 = New System.Windows.Forms.Label()
		Me._lblText_5 = New System.Windows.Forms.Label()
		Me._lblText_0 = New System.Windows.Forms.Label()
		Me._lblText_6 = New System.Windows.Forms.Label()
		Me._lblText_7 = New System.Windows.Forms.Label()
		Me._lblText_8 = New System.Windows.Forms.Label()
		Me.txtCompany = New System.Windows.Forms.TextBox()
		Me.TxtUser = New System.Windows.Forms.TextBox()
		Me.txtAddr1 = New System.Windows.Forms.TextBox()
		Me.txtAddr2 = New System.Windows.Forms.TextBox()
		Me.txtAddr3 = New System.Windows.Forms.TextBox()
		Me.txtPhone1 = New System.Windows.Forms.TextBox()
		Me.txtPhone2 = New System.Windows.Forms.TextBox()
		Me.txtSerialText = New System.Windows.Forms.TextBox()
		Me.cmdSave = New System.Windows.Forms.Button()
		Me.txtSerialNum = New System.Windows.Forms.TextBox()
		Me._SSTab_Activation_TabPage3 = New System.Windows.Forms.TabPage()
		Me._lblLicense_14 = New System.Windows.Forms.Label()
		Me._lblLicense_15 = New System.Windows.Forms.Label()
		Me.cmdRegCDKey = New System.Windows.Forms.Button()
		Me.txtKey = New VBP_Controls.ctlTextBox()
		Me.cmdOK = New System.Windows.Forms.Button()
		Me.fraDemo = New System.Windows.Forms.Panel()
		Me._lblLabel_5 = New System.Windows.Forms.Label()
		Me.lblNumDays = New System.Windows.Forms.Label()
		Me.fraLicense = New System.Windows.Forms.Panel()
		Me._lblLicense_5 = New System.Windows.Forms.Label()
		Me.lblSerial = New System.Windows.Forms.Label()
		Me.lblLicensedUsers = New System.Windows.Forms.Label()
		Me._lblLicense_2 = New System.Windows.Forms.Label()
		Me._lblLicense_1 = New System.Windows.Forms.Label()
		Me.lblDescription = New System.Windows.Forms.Label()
		Me.PictResultsLogo = New System.Windows.Forms.PictureBox()
		Me.lblLabel = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
		Me.lblLicense = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
		Me.lblText = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
		Me.lneLine = New LineShapeArray(Me.components)
		Me.Label1 = New System.Windows.Forms.Label()
		Me.SSTab_Activation.SuspendLayout()
		Me._SSTab_Activation_TabPage1.SuspendLayout()
		Me._SSTab_Activation_TabPage0.SuspendLayout()
		Me._SSTab_Activation_TabPage2.SuspendLayout()
		Me._SSTab_Activation_TabPage3.SuspendLayout()
		Me.fraDemo.SuspendLayout()
		Me.fraLicense.SuspendLayout()
		CType(Me.PictResultsLogo, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.lblLabel, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.lblLicense, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.lblText, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.lneLine, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'ShapeContainer2
		'
		Me.ShapeContainer2.Location = New System.Drawing.Point(0, 0)
		Me.ShapeContainer2.Margin = New System.Windows.Forms.Padding(0)
		Me.ShapeContainer2.Name = "ShapeContainer2"
		Me.ShapeContainer2.Shapes.AddRange(New Microsoft.VisualBasic.PowerPacks.Shape() {Me._lneLine_0, Me._lneLine_3})
		Me.ShapeContainer2.Size = New System.Drawing.Size(337, 233)
		Me.ShapeContainer2.TabIndex = 62
		Me.ShapeContainer2.TabStop = False
		'
		'_lneLine_0
		'
		Me._lneLine_0.BorderColor = System.Drawing.SystemColors.WindowText
		Me._lneLine_0.BorderStyle = System.Drawing.Drawing2D.DashStyle.Dot
		Me.lneLine.SetIndex(Me._lneLine_0, 0)
		Me._lneLine_0.Name = "_lneLine_0"
		Me._lneLine_0.X1 = -2
		Me._lneLine_0.X2 = 343
		Me._lneLine_0.Y1 = 53
		Me._lneLine_0.Y2 = 53
		'
		'_lneLine_3
		'
		Me._lneLine_3.BorderColor = System.Drawing.SystemColors.WindowText
		Me._lneLine_3.BorderStyle = System.Drawing.Drawing2D.DashStyle.Dot
		Me.lneLine.SetIndex(Me._lneLine_3, 3)
		Me._lneLine_3.Name = "_lneLine_3"
		Me._lneLine_3.X1 = 0
		Me._lneLine_3.X2 = 345
		Me._lneLine_3.Y1 = 136
		Me._lneLine_3.Y2 = 136
		'
		'ShapeContainer1
		'
		Me.ShapeContainer1.Location = New System.Drawing.Point(0, 0)
		Me.ShapeContainer1.Margin = New System.Windows.Forms.Padding(0)
		Me.ShapeContainer1.Name = "ShapeContainer1"
		Me.ShapeContainer1.Shapes.AddRange(New Microsoft.VisualBasic.PowerPacks.Shape() {Me._lneLine_1})
		Me.ShapeContainer1.Size = New System.Drawing.Size(337, 233)
		Me.ShapeContainer1.TabIndex = 40
		Me.ShapeContainer1.TabStop = False
		'
		'_lneLine_1
		'
		Me._lneLine_1.BorderColor = System.Drawing.SystemColors.WindowText
		Me._lneLine_1.BorderStyle = System.Drawing.Drawing2D.DashStyle.Dot
		Me.lneLine.SetIndex(Me._lneLine_1, 1)
		Me._lneLine_1.Name = "_lneLine_1"
		Me._lneLine_1.X1 = -5000
		Me._lneLine_1.X2 = -4655
		Me._lneLine_1.Y1 = 108
		Me._lneLine_1.Y2 = 108
		'
		'SSTab_Activation
		'
		Me.SSTab_Activation.Controls.Add(Me._SSTab_Activation_TabPage1)
		Me.SSTab_Activation.Controls.Add(Me._SSTab_Activation_TabPage0)
		Me.SSTab_Activation.Controls.Add(Me._SSTab_Activation_TabPage2)
		Me.SSTab_Activation.Controls.Add(Me._SSTab_Activation_TabPage3)
		Me.SSTab_Activation.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.SSTab_Activation.ItemSize = New System.Drawing.Size(42, 18)
		Me.SSTab_Activation.Location = New System.Drawing.Point(4, 248)
		Me.SSTab_Activation.Name = "SSTab_Activation"
		Me.SSTab_Activation.SelectedIndex = 1
		Me.SSTab_Activation.Size = New System.Drawing.Size(345, 259)
		Me.SSTab_Activation.TabIndex = 1
		'
		'_SSTab_Activation_TabPage1
		'
		Me._SSTab_Activation_TabPage1.BackColor = System.Drawing.Color.Transparent
		Me._SSTab_Activation_TabPage1.Controls.Add(Me._lblLicense_10)
		Me._SSTab_Activation_TabPage1.Controls.Add(Me._lblLicense_9)
		Me._SSTab_Activation_TabPage1.Controls.Add(Me._lblLicense_8)
		Me._SSTab_Activation_TabPage1.Controls.Add(Me._lblLicense_7)
		Me._SSTab_Activation_TabPage1.Controls.Add(Me._lblLicense_3)
		Me._SSTab_Activation_TabPage1.Controls.Add(Me._lblLicense_6)
		Me._SSTab_Activation_TabPage1.Controls.Add(Me.lblCodeEntry)
		Me._SSTab_Activation_TabPage1.Controls.Add(Me._lblLabel_0)
		Me._SSTab_Activation_TabPage1.Controls.Add(Me._lblLabel_1)
		Me._SSTab_Activation_TabPage1.Controls.Add(Me._lblLabel_2)
		Me._SSTab_Activation_TabPage1.Controls.Add(Me._lblLicense_11)
		Me._SSTab_Activation_TabPage1.Controls.Add(Me.cmdGetCode2)
		Me._SSTab_Activation_TabPage1.Controls.Add(Me.txtRegKey2)
		Me._SSTab_Activation_TabPage1.Controls.Add(Me.txtRegKey1)
		Me._SSTab_Activation_TabPage1.Controls.Add(Me.cmdValidRegKey)
		Me._SSTab_Activation_TabPage1.Controls.Add(Me.ShapeContainer2)
		Me._SSTab_Activation_TabPage1.Controls.Add(Me.lblComputerID)
		Me._SSTab_Activation_TabPage1.Location = New System.Drawing.Point(4, 22)
		Me._SSTab_Activation_TabPage1.Name = "_SSTab_Activation_TabPage1"
		Me._SSTab_Activation_TabPage1.Size = New System.Drawing.Size(337, 233)
		Me._SSTab_Activation_TabPage1.TabIndex = 1
		Me._SSTab_Activation_TabPage1.Text = "Phone Activation"
		Me._SSTab_Activation_TabPage1.UseVisualStyleBackColor = True
		'
		'_lblLicense_10
		'
		Me._lblLicense_10.BackColor = System.Drawing.Color.Transparent
		Me._lblLicense_10.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblLicense_10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblLicense_10.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblLicense.SetIndex(Me._lblLicense_10, CType(10, Short))
		Me._lblLicense_10.Location = New System.Drawing.Point(6, 84)
		Me._lblLicense_10.Name = "_lblLicense_10"
		Me._lblLicense_10.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblLicense_10.Size = New System.Drawing.Size(338, 17)
		Me._lblLicense_10.TabIndex = 34
		Me._lblLicense_10.Text = "Give the following two ""User Codes"" to the Results Representative."
		'
		'_lblLicense_9
		'
		Me._lblLicense_9.AutoSize = True
		Me._lblLicense_9.BackColor = System.Drawing.Color.Transparent
		Me._lblLicense_9.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblLicense_9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblLicense_9.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblLicense.SetIndex(Me._lblLicense_9, CType(9, Short))
		Me._lblLicense_9.Location = New System.Drawing.Point(8, 32)
		Me._lblLicense_9.Name = "_lblLicense_9"
		Me._lblLicense_9.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblLicense_9.Size = New System.Drawing.Size(166, 13)
		Me._lblLicense_9.TabIndex = 22
		Me._lblLicense_9.Text = " 800.555.0100  or  703.555.0199."
		'
		'_lblLicense_8
		'
		Me._lblLicense_8.AutoSize = True
		Me._lblLicense_8.BackColor = System.Drawing.Color.Transparent
		Me._lblLicense_8.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblLicense_8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblLicense_8.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblLicense.SetIndex(Me._lblLicense_8, CType(8, Short))
		Me._lblLicense_8.Location = New System.Drawing.Point(139, 204)
		Me._lblLicense_8.Name = "_lblLicense_8"
		Me._lblLicense_8.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblLicense_8.Size = New System.Drawing.Size(60, 13)
		Me._lblLicense_8.TabIndex = 23
		Me._lblLicense_8.Text = "Reg Key 2:"
		Me._lblLicense_8.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'_lblLicense_7
		'
		Me._lblLicense_7.AutoSize = True
		Me._lblLicense_7.BackColor = System.Drawing.Color.Transparent
		Me._lblLicense_7.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblLicense_7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblLicense_7.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblLicense.SetIndex(Me._lblLicense_7, CType(7, Short))
		Me._lblLicense_7.Location = New System.Drawing.Point(8, 204)
		Me._lblLicense_7.Name = "_lblLicense_7"
		Me._lblLicense_7.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblLicense_7.Size = New System.Drawing.Size(60, 13)
		Me._lblLicense_7.TabIndex = 24
		Me._lblLicense_7.Text = "Reg Key 1:"
		Me._lblLicense_7.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'_lblLicense_3
		'
		Me._lblLicense_3.AutoSize = True
		Me._lblLicense_3.BackColor = System.Drawing.Color.Transparent
		Me._lblLicense_3.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblLicense_3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblLicense_3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblLicense.SetIndex(Me._lblLicense_3, CType(3, Short))
		Me._lblLicense_3.Location = New System.Drawing.Point(8, 108)
		Me._lblLicense_3.Name = "_lblLicense_3"
		Me._lblLicense_3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblLicense_3.Size = New System.Drawing.Size(69, 13)
		Me._lblLicense_3.TabIndex = 25
		Me._lblLicense_3.Text = "User Code 1:"
		Me._lblLicense_3.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'_lblLicense_6
		'
		Me._lblLicense_6.AutoSize = True
		Me._lblLicense_6.BackColor = System.Drawing.Color.Transparent
		Me._lblLicense_6.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblLicense_6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblLicense_6.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblLicense.SetIndex(Me._lblLicense_6, CType(6, Short))
		Me._lblLicense_6.Location = New System.Drawing.Point(174, 108)
		Me._lblLicense_6.Name = "_lblLicense_6"
		Me._lblLicense_6.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblLicense_6.Size = New System.Drawing.Size(69, 13)
		Me._lblLicense_6.TabIndex = 26
		Me._lblLicense_6.Text = "User Code 2:"
		Me._lblLicense_6.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'lblCodeEntry
		'
		Me.lblCodeEntry.AutoSize = True
		Me.lblCodeEntry.BackColor = System.Drawing.Color.Transparent
		Me.lblCodeEntry.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblCodeEntry.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblCodeEntry.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblCodeEntry.Location = New System.Drawing.Point(80, 108)
		Me.lblCodeEntry.Name = "lblCodeEntry"
		Me.lblCodeEntry.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblCodeEntry.Size = New System.Drawing.Size(79, 13)
		Me.lblCodeEntry.TabIndex = 27
		Me.lblCodeEntry.Text = "123456789012"
		'
		'_lblLabel_0
		'
		Me._lblLabel_0.AutoSize = True
		Me._lblLabel_0.BackColor = System.Drawing.Color.Transparent
		Me._lblLabel_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblLabel_0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblLabel_0.ForeColor = System.Drawing.Color.Black
		Me.lblLabel.SetIndex(Me._lblLabel_0, CType(0, Short))
		Me._lblLabel_0.Location = New System.Drawing.Point(8, 10)
		Me._lblLabel_0.Name = "_lblLabel_0"
		Me._lblLabel_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblLabel_0.Size = New System.Drawing.Size(38, 13)
		Me._lblLabel_0.TabIndex = 31
		Me._lblLabel_0.Text = "Step 1"
		'
		'_lblLabel_1
		'
		Me._lblLabel_1.AutoSize = True
		Me._lblLabel_1.BackColor = System.Drawing.Color.Transparent
		Me._lblLabel_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblLabel_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblLabel_1.ForeColor = System.Drawing.Color.Black
		Me.lblLabel.SetIndex(Me._lblLabel_1, CType(1, Short))
		Me._lblLabel_1.Location = New System.Drawing.Point(8, 64)
		Me._lblLabel_1.Name = "_lblLabel_1"
		Me._lblLabel_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblLabel_1.Size = New System.Drawing.Size(38, 13)
		Me._lblLabel_1.TabIndex = 32
		Me._lblLabel_1.Text = "Step 2"
		'
		'_lblLabel_2
		'
		Me._lblLabel_2.AutoSize = True
		Me._lblLabel_2.BackColor = System.Drawing.Color.Transparent
		Me._lblLabel_2.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblLabel_2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblLabel_2.ForeColor = System.Drawing.Color.Black
		Me.lblLabel.SetIndex(Me._lblLabel_2, CType(2, Short))
		Me._lblLabel_2.Location = New System.Drawing.Point(8, 144)
		Me._lblLabel_2.Name = "_lblLabel_2"
		Me._lblLabel_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblLabel_2.Size = New System.Drawing.Size(38, 13)
		Me._lblLabel_2.TabIndex = 33
		Me._lblLabel_2.Text = "Step 3"
		'
		'_lblLicense_11
		'
		Me._lblLicense_11.BackColor = System.Drawing.Color.Transparent
		Me._lblLicense_11.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblLicense_11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblLicense_11.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblLicense.SetIndex(Me._lblLicense_11, CType(11, Short))
		Me._lblLicense_11.Location = New System.Drawing.Point(8, 164)
		Me._lblLicense_11.Name = "_lblLicense_11"
		Me._lblLicense_11.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblLicense_11.Size = New System.Drawing.Size(325, 33)
		Me._lblLicense_11.TabIndex = 35
		Me._lblLicense_11.Text = "Type in the two registration keys given to you by the Results Representative, then press the ""Activate"" button."
		'
		'cmdGetCode2
		'
		Me.cmdGetCode2.Location = New System.Drawing.Point(248, 105)
		Me.cmdGetCode2.Name = "cmdGetCode2"
		Me.cmdGetCode2.Size = New System.Drawing.Size(80, 23)
		Me.cmdGetCode2.TabIndex = 61
		Me.cmdGetCode2.Text = "Get Code #2"
		'
		'txtRegKey2
		'
		Me.txtRegKey2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.txtRegKey2.CustomFormat = ""
		Me.txtRegKey2.DecimalPlaces = 0
		Me.txtRegKey2.FillColor = System.Drawing.SystemColors.Window
		Me.txtRegKey2.FocusSelect = False
		Me.txtRegKey2.Location = New System.Drawing.Point(203, 200)
		Me.txtRegKey2.MaxValue = 0R
		Me.txtRegKey2.MinValue = 0R
		Me.txtRegKey2.MoneyFormat = False
		Me.txtRegKey2.MouseIcon = System.Windows.Forms.Cursors.Default
		Me.txtRegKey2.Name = "txtRegKey2"
		Me.txtRegKey2.SelText = ""
		Me.txtRegKey2.Size = New System.Drawing.Size(61, 22)
		Me.txtRegKey2.Spin = VBP_Controls.clsControls.SpinType.No_Spin
		Me.txtRegKey2.SpinChange = 1.0R
		Me.txtRegKey2.TabIndex = 8
		Me.txtRegKey2.TextColor = System.Drawing.SystemColors.WindowText
		Me.txtRegKey2.ToolTip = ""
		Me.txtRegKey2.Value = 0R
		'
		'txtRegKey1
		'
		Me.txtRegKey1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.txtRegKey1.CustomFormat = ""
		Me.txtRegKey1.DecimalPlaces = 0
		Me.txtRegKey1.FillColor = System.Drawing.SystemColors.Window
		Me.txtRegKey1.FocusSelect = False
		Me.txtRegKey1.Location = New System.Drawing.Point(72, 200)
		Me.txtRegKey1.MaxValue = 0R
		Me.txtRegKey1.MinValue = 0R
		Me.txtRegKey1.MoneyFormat = False
		Me.txtRegKey1.MouseIcon = System.Windows.Forms.Cursors.Default
		Me.txtRegKey1.Name = "txtRegKey1"
		Me.txtRegKey1.SelText = ""
		Me.txtRegKey1.Size = New System.Drawing.Size(61, 22)
		Me.txtRegKey1.Spin = VBP_Controls.clsControls.SpinType.No_Spin
		Me.txtRegKey1.SpinChange = 1.0R
		Me.txtRegKey1.TabIndex = 7
		Me.txtRegKey1.TextColor = System.Drawing.SystemColors.WindowText
		Me.txtRegKey1.ToolTip = ""
		Me.txtRegKey1.Value = 0R
		'
		'cmdValidRegKey
		'
		Me.cmdValidRegKey.Location = New System.Drawing.Point(268, 200)
		Me.cmdValidRegKey.Name = "cmdValidRegKey"
		Me.cmdValidRegKey.Size = New System.Drawing.Size(65, 23)
		Me.cmdValidRegKey.TabIndex = 9
		Me.cmdValidRegKey.Text = "&Activate"
		'
		'lblComputerID
		'
		Me.lblComputerID.BackColor = System.Drawing.SystemColors.Control
		Me.lblComputerID.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblComputerID.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblComputerID.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblComputerID.Location = New System.Drawing.Point(248, 108)
		Me.lblComputerID.Name = "lblComputerID"
		Me.lblComputerID.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblComputerID.Size = New System.Drawing.Size(87, 13)
		Me.lblComputerID.TabIndex = 28
		Me.lblComputerID.Text = "123456789012"
		'
		'_SSTab_Activation_TabPage0
		'
		Me._SSTab_Activation_TabPage0.BackColor = System.Drawing.Color.Transparent
		Me._SSTab_Activation_TabPage0.Controls.Add(Me._lblLicense_4)
		Me._SSTab_Activation_TabPage0.Controls.Add(Me._lblLicense_0)
		Me._SSTab_Activation_TabPage0.Controls.Add(Me._lblLabel_3)
		Me._SSTab_Activation_TabPage0.Controls.Add(Me._lblLabel_4)
		Me._SSTab_Activation_TabPage0.Controls.Add(Me._lblLicense_12)
		Me._SSTab_Activation_TabPage0.Controls.Add(Me._lblLicense_13)
		Me._SSTab_Activation_TabPage0.Controls.Add(Me.txtPassword)
		Me._SSTab_Activation_TabPage0.Controls.Add(Me.txtLicenseID)
		Me._SSTab_Activation_TabPage0.Controls.Add(Me.cmdProxy)
		Me._SSTab_Activation_TabPage0.Controls.Add(Me.cmdValidKey)
		Me._SSTab_Activation_TabPage0.Controls.Add(Me.cmdWeb)
		Me._SSTab_Activation_TabPage0.Controls.Add(Me.ShapeContainer1)
		Me._SSTab_Activation_TabPage0.Location = New System.Drawing.Point(4, 22)
		Me._SSTab_Activation_TabPage0.Name = "_SSTab_Activation_TabPage0"
		Me._SSTab_Activation_TabPage0.Size = New System.Drawing.Size(337, 233)
		Me._SSTab_Activation_TabPage0.TabIndex = 0
		Me._SSTab_Activation_TabPage0.Text = "Online Order"
		Me._SSTab_Activation_TabPage0.UseVisualStyleBackColor = True
		'
		'_lblLicense_4
		'
		Me._lblLicense_4.BackColor = System.Drawing.Color.Transparent
		Me._lblLicense_4.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblLicense_4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblLicense_4.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblLicense.SetIndex(Me._lblLicense_4, CType(4, Short))
		Me._lblLicense_4.Location = New System.Drawing.Point(8, 197)
		Me._lblLicense_4.Name = "_lblLicense_4"
		Me._lblLicense_4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblLicense_4.Size = New System.Drawing.Size(61, 13)
		Me._lblLicense_4.TabIndex = 29
		Me._lblLicense_4.Text = "License ID: "
		Me._lblLicense_4.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'_lblLicense_0
		'
		Me._lblLicense_0.BackColor = System.Drawing.Color.Transparent
		Me._lblLicense_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblLicense_0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblLicense_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblLicense.SetIndex(Me._lblLicense_0, CType(0, Short))
		Me._lblLicense_0.Location = New System.Drawing.Point(136, 197)
		Me._lblLicense_0.Name = "_lblLicense_0"
		Me._lblLicense_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblLicense_0.Size = New System.Drawing.Size(57, 13)
		Me._lblLicense_0.TabIndex = 30
		Me._lblLicense_0.Text = "Password: "
		Me._lblLicense_0.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'_lblLabel_3
		'
		Me._lblLabel_3.AutoSize = True
		Me._lblLabel_3.BackColor = System.Drawing.Color.Transparent
		Me._lblLabel_3.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblLabel_3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblLabel_3.ForeColor = System.Drawing.Color.Black
		Me.lblLabel.SetIndex(Me._lblLabel_3, CType(3, Short))
		Me._lblLabel_3.Location = New System.Drawing.Point(8, 11)
		Me._lblLabel_3.Name = "_lblLabel_3"
		Me._lblLabel_3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblLabel_3.Size = New System.Drawing.Size(38, 13)
		Me._lblLabel_3.TabIndex = 36
		Me._lblLabel_3.Text = "Step 1"
		'
		'_lblLabel_4
		'
		Me._lblLabel_4.AutoSize = True
		Me._lblLabel_4.BackColor = System.Drawing.Color.Transparent
		Me._lblLabel_4.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblLabel_4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblLabel_4.ForeColor = System.Drawing.Color.Black
		Me.lblLabel.SetIndex(Me._lblLabel_4, CType(4, Short))
		Me._lblLabel_4.Location = New System.Drawing.Point(8, 120)
		Me._lblLabel_4.Name = "_lblLabel_4"
		Me._lblLabel_4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblLabel_4.Size = New System.Drawing.Size(38, 13)
		Me._lblLabel_4.TabIndex = 37
		Me._lblLabel_4.Text = "Step 2"
		'
		'_lblLicense_12
		'
		Me._lblLicense_12.BackColor = System.Drawing.Color.Transparent
		Me._lblLicense_12.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblLicense_12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblLicense_12.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblLicense.SetIndex(Me._lblLicense_12, CType(12, Short))
		Me._lblLicense_12.Location = New System.Drawing.Point(8, 31)
		Me._lblLicense_12.Name = "_lblLicense_12"
		Me._lblLicense_12.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblLicense_12.Size = New System.Drawing.Size(325, 46)
		Me._lblLicense_12.TabIndex = 38
		Me._lblLicense_12.Text = "If you're connected to the Internet, click on the ""Purchase/Upgrade Now"" button to connect to our web-site and purchase Results."
		'
		'_lblLicense_13
		'
		Me._lblLicense_13.BackColor = System.Drawing.Color.Transparent
		Me._lblLicense_13.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblLicense_13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblLicense_13.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblLicense.SetIndex(Me._lblLicense_13, CType(13, Short))
		Me._lblLicense_13.Location = New System.Drawing.Point(8, 140)
		Me._lblLicense_13.Name = "_lblLicense_13"
		Me._lblLicense_13.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblLicense_13.Size = New System.Drawing.Size(325, 50)
		Me._lblLicense_13.TabIndex = 39
		Me._lblLicense_13.Text = "Once purchased, you will be given a ""License ID"" and ""Password"".  Type them into the boxes below then press the ""Activate"" button."
		'
		'txtPassword
		'
		Me.txtPassword.Alignment = System.Windows.Forms.HorizontalAlignment.Left
		Me.txtPassword.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.txtPassword.CaseStyle = VBP_Controls.ctlTextBox.CaseStyleType.MixedCase
		Me.txtPassword.CharacterTable = ""
		Me.txtPassword.FillChar = "_"
		Me.txtPassword.FocusSelect = False
		Me.txtPassword.Location = New System.Drawing.Point(196, 193)
		Me.txtPassword.Mask = ""
		Me.txtPassword.MaskChars = Nothing
		Me.txtPassword.MaxCharacters = 0
		Me.txtPassword.MaxLength = 0
		Me.txtPassword.MultiLine = False
		Me.txtPassword.Name = "txtPassword"
		Me.txtPassword.PasswordChar = ChrW(0)
		Me.txtPassword.SelLength = 0
		Me.txtPassword.SelStart = 0
		Me.txtPassword.SelText = ""
		Me.txtPassword.Size = New System.Drawing.Size(53, 21)
		Me.txtPassword.TabIndex = 5
		Me.txtPassword.TextColor = System.Drawing.SystemColors.WindowText
		Me.txtPassword.TextLength = 0
		Me.txtPassword.TextRaw = ""
		Me.txtPassword.ToolTip = ""
		Me.txtPassword.UseFillChar = False
		'
		'txtLicenseID
		'
		Me.txtLicenseID.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.txtLicenseID.CustomFormat = ""
		Me.txtLicenseID.DecimalPlaces = 0
		Me.txtLicenseID.FillColor = System.Drawing.SystemColors.Window
		Me.txtLicenseID.FocusSelect = False
		Me.txtLicenseID.Location = New System.Drawing.Point(72, 193)
		Me.txtLicenseID.MaxValue = 0R
		Me.txtLicenseID.MinValue = 0R
		Me.txtLicenseID.MoneyFormat = False
		Me.txtLicenseID.MouseIcon = System.Windows.Forms.Cursors.Default
		Me.txtLicenseID.Name = "txtLicenseID"
		Me.txtLicenseID.SelText = ""
		Me.txtLicenseID.Size = New System.Drawing.Size(53, 21)
		Me.txtLicenseID.Spin = VBP_Controls.clsControls.SpinType.No_Spin
		Me.txtLicenseID.SpinChange = 1.0R
		Me.txtLicenseID.TabIndex = 4
		Me.txtLicenseID.TextColor = System.Drawing.SystemColors.WindowText
		Me.txtLicenseID.ToolTip = ""
		Me.txtLicenseID.Value = 0R
		'
		'cmdProxy
		'
		Me.cmdProxy.Location = New System.Drawing.Point(255, 116)
		Me.cmdProxy.Name = "cmdProxy"
		Me.cmdProxy.Size = New System.Drawing.Size(75, 23)
		Me.cmdProxy.TabIndex = 3
		Me.cmdProxy.Text = "Ad&vanced"
		'
		'cmdValidKey
		'
		Me.cmdValidKey.Location = New System.Drawing.Point(255, 193)
		Me.cmdValidKey.Name = "cmdValidKey"
		Me.cmdValidKey.Size = New System.Drawing.Size(75, 23)
		Me.cmdValidKey.TabIndex = 6
		Me.cmdValidKey.Text = "&Activate"
		'
		'cmdWeb
		'
		Me.cmdWeb.Location = New System.Drawing.Point(129, 80)
		Me.cmdWeb.Name = "cmdWeb"
		Me.cmdWeb.Size = New System.Drawing.Size(201, 23)
		Me.cmdWeb.TabIndex = 2
		Me.cmdWeb.Text = "Contact Results to Purchase Licenses"
		'
		'_SSTab_Activation_TabPage2
		'
		Me._SSTab_Activation_TabPage2.BackColor = System.Drawing.Color.Transparent
		Me._SSTab_Activation_TabPage2.Controls.Add(Me._lblText_1)
		Me._SSTab_Activation_TabPage2.Controls.Add(Me._lblText_2)
		Me._SSTab_Activation_TabPage2.Controls.Add(Me._lblText_3)
		Me._SSTab_Activation_TabPage2.Controls.Add(Me._lblText_4)
		Me._SSTab_Activation_TabPage2.Controls.Add(Me._lblText_5)
		Me._SSTab_Activation_TabPage2.Controls.Add(Me._lblText_0)
		Me._SSTab_Activation_TabPage2.Controls.Add(Me._lblText_6)
		Me._SSTab_Activation_TabPage2.Controls.Add(Me._lblText_7)
		Me._SSTab_Activation_TabPage2.Controls.Add(Me._lblText_8)
		Me._SSTab_Activation_TabPage2.Controls.Add(Me.txtCompany)
		Me._SSTab_Activation_TabPage2.Controls.Add(Me.TxtUser)
		Me._SSTab_Activation_TabPage2.Controls.Add(Me.txtAddr1)
		Me._SSTab_Activation_TabPage2.Controls.Add(Me.txtAddr2)
		Me._SSTab_Activation_TabPage2.Controls.Add(Me.txtAddr3)
		Me._SSTab_Activation_TabPage2.Controls.Add(Me.txtPhone1)
		Me._SSTab_Activation_TabPage2.Controls.Add(Me.txtPhone2)
		Me._SSTab_Activation_TabPage2.Controls.Add(Me.txtSerialText)
		Me._SSTab_Activation_TabPage2.Controls.Add(Me.cmdSave)
		Me._SSTab_Activation_TabPage2.Controls.Add(Me.txtSerialNum)
		Me._SSTab_Activation_TabPage2.Location = New System.Drawing.Point(4, 22)
		Me._SSTab_Activation_TabPage2.Name = "_SSTab_Activation_TabPage2"
		Me._SSTab_Activation_TabPage2.Size = New System.Drawing.Size(337, 233)
		Me._SSTab_Activation_TabPage2.TabIndex = 2
		Me._SSTab_Activation_TabPage2.Text = "Registration"
		Me._SSTab_Activation_TabPage2.UseVisualStyleBackColor = True
		'
		'_lblText_1
		'
		Me._lblText_1.BackColor = System.Drawing.Color.Transparent
		Me._lblText_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblText_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblText_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblText.SetIndex(Me._lblText_1, CType(1, Short))
		Me._lblText_1.Location = New System.Drawing.Point(8, 42)
		Me._lblText_1.Name = "_lblText_1"
		Me._lblText_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblText_1.Size = New System.Drawing.Size(61, 17)
		Me._lblText_1.TabIndex = 50
		Me._lblText_1.Text = "Company"
		'
		'_lblText_2
		'
		Me._lblText_2.BackColor = System.Drawing.Color.Transparent
		Me._lblText_2.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblText_2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblText_2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblText.SetIndex(Me._lblText_2, CType(2, Short))
		Me._lblText_2.Location = New System.Drawing.Point(8, 67)
		Me._lblText_2.Name = "_lblText_2"
		Me._lblText_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblText_2.Size = New System.Drawing.Size(61, 17)
		Me._lblText_2.TabIndex = 51
		Me._lblText_2.Text = "User Name"
		'
		'_lblText_3
		'
		Me._lblText_3.BackColor = System.Drawing.Color.Transparent
		Me._lblText_3.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblText_3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblText_3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblText.SetIndex(Me._lblText_3, CType(3, Short))
		Me._lblText_3.Location = New System.Drawing.Point(8, 92)
		Me._lblText_3.Name = "_lblText_3"
		Me._lblText_3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblText_3.Size = New System.Drawing.Size(61, 17)
		Me._lblText_3.TabIndex = 52
		Me._lblText_3.Text = "Addr. Line1"
		'
		'_lblText_4
		'
		Me._lblText_4.BackColor = System.Drawing.Color.Transparent
		Me._lblText_4.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblText_4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblText_4.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblText.SetIndex(Me._lblText_4, CType(4, Short))
		Me._lblText_4.Location = New System.Drawing.Point(8, 117)
		Me._lblText_4.Name = "_lblText_4"
		Me._lblText_4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblText_4.Size = New System.Drawing.Size(61, 17)
		Me._lblText_4.TabIndex = 53
		Me._lblText_4.Text = "Addr. Line2"
		'
		'_lblText_5
		'
		Me._lblText_5.BackColor = System.Drawing.Color.Transparent
		Me._lblText_5.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblText_5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblText_5.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblText.SetIndex(Me._lblText_5, CType(5, Short))
		Me._lblText_5.Location = New System.Drawing.Point(8, 140)
		Me._lblText_5.Name = "_lblText_5"
		Me._lblText_5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblText_5.Size = New System.Drawing.Size(61, 19)
		Me._lblText_5.TabIndex = 54
		Me._lblText_5.Text = "Addr. Line3"
		'
		'_lblText_0
		'
		Me._lblText_0.BackColor = System.Drawing.Color.Transparent
		Me._lblText_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblText_0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblText_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblText.SetIndex(Me._lblText_0, CType(0, Short))
		Me._lblText_0.Location = New System.Drawing.Point(8, 17)
		Me._lblText_0.Name = "_lblText_0"
		Me._lblText_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblText_0.Size = New System.Drawing.Size(61, 17)
		Me._lblText_0.TabIndex = 55
		Me._lblText_0.Text = "S/N Text"
		'
		'_lblText_6
		'
		Me._lblText_6.BackColor = System.Drawing.Color.Transparent
		Me._lblText_6.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblText_6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblText_6.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblText.SetIndex(Me._lblText_6, CType(6, Short))
		Me._lblText_6.Location = New System.Drawing.Point(8, 165)
		Me._lblText_6.Name = "_lblText_6"
		Me._lblText_6.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblText_6.Size = New System.Drawing.Size(61, 19)
		Me._lblText_6.TabIndex = 56
		Me._lblText_6.Text = "Phone #1"
		'
		'_lblText_7
		'
		Me._lblText_7.BackColor = System.Drawing.Color.Transparent
		Me._lblText_7.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblText_7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblText_7.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblText.SetIndex(Me._lblText_7, CType(7, Short))
		Me._lblText_7.Location = New System.Drawing.Point(8, 190)
		Me._lblText_7.Name = "_lblText_7"
		Me._lblText_7.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblText_7.Size = New System.Drawing.Size(61, 19)
		Me._lblText_7.TabIndex = 57
		Me._lblText_7.Text = "Phone #2"
		'
		'_lblText_8
		'
		Me._lblText_8.BackColor = System.Drawing.Color.Transparent
		Me._lblText_8.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblText_8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblText_8.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblText.SetIndex(Me._lblText_8, CType(8, Short))
		Me._lblText_8.Location = New System.Drawing.Point(167, 17)
		Me._lblText_8.Name = "_lblText_8"
		Me._lblText_8.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblText_8.Size = New System.Drawing.Size(72, 17)
		Me._lblText_8.TabIndex = 58
		Me._lblText_8.Text = "S/N Numeric: "
		'
		'txtCompany
		'
		Me.txtCompany.AcceptsReturn = True
		Me.txtCompany.BackColor = System.Drawing.SystemColors.Window
		Me.txtCompany.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtCompany.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtCompany.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtCompany.Location = New System.Drawing.Point(77, 40)
		Me.txtCompany.MaxLength = 0
		Me.txtCompany.Name = "txtCompany"
		Me.txtCompany.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtCompany.Size = New System.Drawing.Size(249, 20)
		Me.txtCompany.TabIndex = 12
		'
		'TxtUser
		'
		Me.TxtUser.AcceptsReturn = True
		Me.TxtUser.BackColor = System.Drawing.SystemColors.Window
		Me.TxtUser.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.TxtUser.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.TxtUser.ForeColor = System.Drawing.SystemColors.WindowText
		Me.TxtUser.Location = New System.Drawing.Point(77, 65)
		Me.TxtUser.MaxLength = 0
		Me.TxtUser.Name = "TxtUser"
		Me.TxtUser.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.TxtUser.Size = New System.Drawing.Size(249, 20)
		Me.TxtUser.TabIndex = 13
		'
		'txtAddr1
		'
		Me.txtAddr1.AcceptsReturn = True
		Me.txtAddr1.BackColor = System.Drawing.SystemColors.Window
		Me.txtAddr1.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtAddr1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtAddr1.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtAddr1.Location = New System.Drawing.Point(77, 90)
		Me.txtAddr1.MaxLength = 0
		Me.txtAddr1.Name = "txtAddr1"
		Me.txtAddr1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtAddr1.Size = New System.Drawing.Size(249, 20)
		Me.txtAddr1.TabIndex = 14
		'
		'txtAddr2
		'
		Me.txtAddr2.AcceptsReturn = True
		Me.txtAddr2.BackColor = System.Drawing.SystemColors.Window
		Me.txtAddr2.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtAddr2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtAddr2.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtAddr2.Location = New System.Drawing.Point(77, 115)
		Me.txtAddr2.MaxLength = 0
		Me.txtAddr2.Name = "txtAddr2"
		Me.txtAddr2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtAddr2.Size = New System.Drawing.Size(249, 20)
		Me.txtAddr2.TabIndex = 15
		'
		'txtAddr3
		'
		Me.txtAddr3.AcceptsReturn = True
		Me.txtAddr3.BackColor = System.Drawing.SystemColors.Window
		Me.txtAddr3.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtAddr3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtAddr3.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtAddr3.Location = New System.Drawing.Point(77, 139)
		Me.txtAddr3.MaxLength = 0
		Me.txtAddr3.Name = "txtAddr3"
		Me.txtAddr3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtAddr3.Size = New System.Drawing.Size(249, 20)
		Me.txtAddr3.TabIndex = 16
		'
		'txtPhone1
		'
		Me.txtPhone1.AcceptsReturn = True
		Me.txtPhone1.BackColor = System.Drawing.SystemColors.Window
		Me.txtPhone1.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtPhone1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtPhone1.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtPhone1.Location = New System.Drawing.Point(77, 164)
		Me.txtPhone1.MaxLength = 0
		Me.txtPhone1.Name = "txtPhone1"
		Me.txtPhone1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtPhone1.Size = New System.Drawing.Size(125, 20)
		Me.txtPhone1.TabIndex = 17
		'
		'txtPhone2
		'
		Me.txtPhone2.AcceptsReturn = True
		Me.txtPhone2.BackColor = System.Drawing.SystemColors.Window
		Me.txtPhone2.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtPhone2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtPhone2.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtPhone2.Location = New System.Drawing.Point(77, 189)
		Me.txtPhone2.MaxLength = 0
		Me.txtPhone2.Name = "txtPhone2"
		Me.txtPhone2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtPhone2.Size = New System.Drawing.Size(125, 20)
		Me.txtPhone2.TabIndex = 18
		'
		'txtSerialText
		'
		Me.txtSerialText.AcceptsReturn = True
		Me.txtSerialText.BackColor = System.Drawing.SystemColors.Window
		Me.txtSerialText.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtSerialText.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtSerialText.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtSerialText.Location = New System.Drawing.Point(77, 15)
		Me.txtSerialText.MaxLength = 0
		Me.txtSerialText.Name = "txtSerialText"
		Me.txtSerialText.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtSerialText.Size = New System.Drawing.Size(86, 20)
		Me.txtSerialText.TabIndex = 10
		'
		'cmdSave
		'
		Me.cmdSave.Location = New System.Drawing.Point(250, 201)
		Me.cmdSave.Name = "cmdSave"
		Me.cmdSave.Size = New System.Drawing.Size(75, 23)
		Me.cmdSave.TabIndex = 21
		Me.cmdSave.Text = "Save"
		'
		'txtSerialNum
		'
		Me.txtSerialNum.AcceptsReturn = True
		Me.txtSerialNum.BackColor = System.Drawing.SystemColors.Window
		Me.txtSerialNum.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtSerialNum.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtSerialNum.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtSerialNum.Location = New System.Drawing.Point(240, 15)
		Me.txtSerialNum.MaxLength = 0
		Me.txtSerialNum.Name = "txtSerialNum"
		Me.txtSerialNum.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtSerialNum.Size = New System.Drawing.Size(86, 20)
		Me.txtSerialNum.TabIndex = 11
		'
		'_SSTab_Activation_TabPage3
		'
		Me._SSTab_Activation_TabPage3.BackColor = System.Drawing.Color.Transparent
		Me._SSTab_Activation_TabPage3.Controls.Add(Me._lblLicense_14)
		Me._SSTab_Activation_TabPage3.Controls.Add(Me._lblLicense_15)
		Me._SSTab_Activation_TabPage3.Controls.Add(Me.cmdRegCDKey)
		Me._SSTab_Activation_TabPage3.Controls.Add(Me.txtKey)
		Me._SSTab_Activation_TabPage3.Location = New System.Drawing.Point(4, 22)
		Me._SSTab_Activation_TabPage3.Name = "_SSTab_Activation_TabPage3"
		Me._SSTab_Activation_TabPage3.Size = New System.Drawing.Size(337, 233)
		Me._SSTab_Activation_TabPage3.TabIndex = 3
		Me._SSTab_Activation_TabPage3.Text = "Activation Key"
		Me._SSTab_Activation_TabPage3.UseVisualStyleBackColor = True
		'
		'_lblLicense_14
		'
		Me._lblLicense_14.BackColor = System.Drawing.Color.Transparent
		Me._lblLicense_14.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblLicense_14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblLicense_14.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblLicense.SetIndex(Me._lblLicense_14, CType(14, Short))
		Me._lblLicense_14.Location = New System.Drawing.Point(12, 8)
		Me._lblLicense_14.Name = "_lblLicense_14"
		Me._lblLicense_14.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblLicense_14.Size = New System.Drawing.Size(314, 29)
		Me._lblLicense_14.TabIndex = 59
		Me._lblLicense_14.Text = "If you have an Activation key, please enter it in the box below.  When finished press the ""Activate"" button."
		'
		'_lblLicense_15
		'
		Me._lblLicense_15.BackColor = System.Drawing.Color.Transparent
		Me._lblLicense_15.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblLicense_15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblLicense_15.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblLicense.SetIndex(Me._lblLicense_15, CType(15, Short))
		Me._lblLicense_15.Location = New System.Drawing.Point(12, 131)
		Me._lblLicense_15.Name = "_lblLicense_15"
		Me._lblLicense_15.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblLicense_15.Size = New System.Drawing.Size(324, 53)
		Me._lblLicense_15.TabIndex = 60
		Me._lblLicense_15.Text = "Otherwise, click on the 'Phone Activation' Tab and follow the Steps."
		'
		'cmdRegCDKey
		'
		Me.cmdRegCDKey.Location = New System.Drawing.Point(250, 92)
		Me.cmdRegCDKey.Name = "cmdRegCDKey"
		Me.cmdRegCDKey.Size = New System.Drawing.Size(75, 23)
		Me.cmdRegCDKey.TabIndex = 20
		Me.cmdRegCDKey.Text = "&Activate"
		'
		'txtKey
		'
		Me.txtKey.Alignment = System.Windows.Forms.HorizontalAlignment.Left
		Me.txtKey.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.txtKey.CaseStyle = VBP_Controls.ctlTextBox.CaseStyleType.MixedCase
		Me.txtKey.CharacterTable = ""
		Me.txtKey.FillChar = "_"
		Me.txtKey.FocusSelect = False
		Me.txtKey.Location = New System.Drawing.Point(12, 52)
		Me.txtKey.Mask = ""
		Me.txtKey.MaskChars = Nothing
		Me.txtKey.MaxCharacters = 0
		Me.txtKey.MaxLength = 0
		Me.txtKey.MultiLine = False
		Me.txtKey.Name = "txtKey"
		Me.txtKey.PasswordChar = ChrW(0)
		Me.txtKey.SelLength = 0
		Me.txtKey.SelStart = 0
		Me.txtKey.SelText = ""
		Me.txtKey.Size = New System.Drawing.Size(301, 20)
		Me.txtKey.TabIndex = 19
		Me.txtKey.TextColor = System.Drawing.SystemColors.WindowText
		Me.txtKey.TextLength = 0
		Me.txtKey.TextRaw = ""
		Me.txtKey.ToolTip = ""
		Me.txtKey.UseFillChar = False
		'
		'cmdOK
		'
		Me.cmdOK.Location = New System.Drawing.Point(269, 517)
		Me.cmdOK.Name = "cmdOK"
		Me.cmdOK.Size = New System.Drawing.Size(75, 23)
		Me.cmdOK.TabIndex = 0
		Me.cmdOK.Text = "Close"
		'
		'fraDemo
		'
		Me.fraDemo.BackColor = System.Drawing.SystemColors.Control
		Me.fraDemo.Controls.Add(Me._lblLabel_5)
		Me.fraDemo.Controls.Add(Me.lblNumDays)
		Me.fraDemo.Cursor = System.Windows.Forms.Cursors.Default
		Me.fraDemo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraDemo.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraDemo.Location = New System.Drawing.Point(4, 108)
		Me.fraDemo.Name = "fraDemo"
		Me.fraDemo.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraDemo.Size = New System.Drawing.Size(345, 65)
		Me.fraDemo.TabIndex = 47
		'
		'_lblLabel_5
		'
		Me._lblLabel_5.BackColor = System.Drawing.SystemColors.Control
		Me._lblLabel_5.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblLabel_5.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblLabel_5.ForeColor = System.Drawing.Color.FromArgb(0, 0, 128)
		Me.lblLabel.SetIndex(Me._lblLabel_5, CType(5, Short))
		Me._lblLabel_5.Location = New System.Drawing.Point(4, 4)
		Me._lblLabel_5.Name = "_lblLabel_5"
		Me._lblLabel_5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblLabel_5.Size = New System.Drawing.Size(337, 21)
		Me._lblLabel_5.TabIndex = 48
		Me._lblLabel_5.Text = "The Results License is about to expire."
		Me._lblLabel_5.TextAlign = System.Drawing.ContentAlignment.TopCenter
		'
		'lblNumDays
		'
		Me.lblNumDays.BackColor = System.Drawing.SystemColors.Control
		Me.lblNumDays.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblNumDays.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblNumDays.ForeColor = System.Drawing.Color.Red
		Me.lblNumDays.Location = New System.Drawing.Point(4, 28)
		Me.lblNumDays.Name = "lblNumDays"
		Me.lblNumDays.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblNumDays.Size = New System.Drawing.Size(325, 27)
		Me.lblNumDays.TabIndex = 49
		Me.lblNumDays.Text = "You have 10 days left to activate Results."
		Me.lblNumDays.TextAlign = System.Drawing.ContentAlignment.TopCenter
		'
		'fraLicense
		'
		Me.fraLicense.BackColor = System.Drawing.SystemColors.Control
		Me.fraLicense.Controls.Add(Me._lblLicense_5)
		Me.fraLicense.Controls.Add(Me.lblSerial)
		Me.fraLicense.Controls.Add(Me.lblLicensedUsers)
		Me.fraLicense.Controls.Add(Me._lblLicense_2)
		Me.fraLicense.Controls.Add(Me._lblLicense_1)
		Me.fraLicense.Controls.Add(Me.lblDescription)
		Me.fraLicense.Cursor = System.Windows.Forms.Cursors.Default
		Me.fraLicense.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraLicense.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraLicense.Location = New System.Drawing.Point(4, 108)
		Me.fraLicense.Name = "fraLicense"
		Me.fraLicense.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraLicense.Size = New System.Drawing.Size(341, 65)
		Me.fraLicense.TabIndex = 40
		'
		'_lblLicense_5
		'
		Me._lblLicense_5.AutoSize = True
		Me._lblLicense_5.BackColor = System.Drawing.SystemColors.Control
		Me._lblLicense_5.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblLicense_5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblLicense_5.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblLicense.SetIndex(Me._lblLicense_5, CType(5, Short))
		Me._lblLicense_5.Location = New System.Drawing.Point(11, 40)
		Me._lblLicense_5.Name = "_lblLicense_5"
		Me._lblLicense_5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblLicense_5.Size = New System.Drawing.Size(79, 13)
		Me._lblLicense_5.TabIndex = 46
		Me._lblLicense_5.Text = "Serial Number: "
		Me._lblLicense_5.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'lblSerial
		'
		Me.lblSerial.BackColor = System.Drawing.SystemColors.Control
		Me.lblSerial.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblSerial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblSerial.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblSerial.Location = New System.Drawing.Point(96, 40)
		Me.lblSerial.Name = "lblSerial"
		Me.lblSerial.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblSerial.Size = New System.Drawing.Size(160, 13)
		Me.lblSerial.TabIndex = 45
		'
		'lblLicensedUsers
		'
		Me.lblLicensedUsers.BackColor = System.Drawing.SystemColors.Control
		Me.lblLicensedUsers.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblLicensedUsers.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblLicensedUsers.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblLicensedUsers.Location = New System.Drawing.Point(96, 20)
		Me.lblLicensedUsers.Name = "lblLicensedUsers"
		Me.lblLicensedUsers.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblLicensedUsers.Size = New System.Drawing.Size(32, 13)
		Me.lblLicensedUsers.TabIndex = 44
		'
		'_lblLicense_2
		'
		Me._lblLicense_2.AutoSize = True
		Me._lblLicense_2.BackColor = System.Drawing.SystemColors.Control
		Me._lblLicense_2.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblLicense_2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblLicense_2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblLicense.SetIndex(Me._lblLicense_2, CType(2, Short))
		Me._lblLicense_2.Location = New System.Drawing.Point(4, 20)
		Me._lblLicense_2.Name = "_lblLicense_2"
		Me._lblLicense_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblLicense_2.Size = New System.Drawing.Size(86, 13)
		Me._lblLicense_2.TabIndex = 43
		Me._lblLicense_2.Text = "Licensed Users: "
		Me._lblLicense_2.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'_lblLicense_1
		'
		Me._lblLicense_1.AutoSize = True
		Me._lblLicense_1.BackColor = System.Drawing.SystemColors.Control
		Me._lblLicense_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblLicense_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblLicense_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblLicense.SetIndex(Me._lblLicense_1, CType(1, Short))
		Me._lblLicense_1.Location = New System.Drawing.Point(13, 0)
		Me._lblLicense_1.Name = "_lblLicense_1"
		Me._lblLicense_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblLicense_1.Size = New System.Drawing.Size(77, 13)
		Me._lblLicense_1.TabIndex = 42
		Me._lblLicense_1.Text = "License Type: "
		Me._lblLicense_1.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'lblDescription
		'
		Me.lblDescription.BackColor = System.Drawing.SystemColors.Control
		Me.lblDescription.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblDescription.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblDescription.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblDescription.Location = New System.Drawing.Point(96, 0)
		Me.lblDescription.Name = "lblDescription"
		Me.lblDescription.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblDescription.Size = New System.Drawing.Size(196, 13)
		Me.lblDescription.TabIndex = 41
		'
		'PictResultsLogo
		'
		Me.PictResultsLogo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.PictResultsLogo.Cursor = System.Windows.Forms.Cursors.Default
		Me.PictResultsLogo.Image = CType(resources.GetObject("PictResultsLogo.Image"), System.Drawing.Image)
		Me.PictResultsLogo.Location = New System.Drawing.Point(24, 8)
		Me.PictResultsLogo.Name = "PictResultsLogo"
		Me.PictResultsLogo.Size = New System.Drawing.Size(304, 88)
		Me.PictResultsLogo.TabIndex = 48
		Me.PictResultsLogo.TabStop = False
		'
		'Label1
		'
		Me.Label1.Location = New System.Drawing.Point(24, 178)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(304, 65)
		Me.Label1.TabIndex = 49
		Me.Label1.Text = "If you have already purchased a Results license, please contact support@vendor.example for instructions on applying it. Otherwise, please click the Close button to begin using Results CRM."
		'
		'ActivationForm
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ClientSize = New System.Drawing.Size(353, 549)
		Me.ControlBox = False
		Me.Controls.Add(Me.Label1)
		Me.Controls.Add(Me.SSTab_Activation)
		Me.Controls.Add(Me.cmdOK)
		Me.Controls.Add(Me.PictResultsLogo)
		Me.Controls.Add(Me.fraLicense)
		Me.Controls.Add(Me.fraDemo)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.KeyPreview = True
		Me.Location = New System.Drawing.Point(186, 143)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "ActivationForm"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "Product Purchase/Activation"
		Me.SSTab_Activation.ResumeLayout(False)
		Me._SSTab_Activation_TabPage1.ResumeLayout(False)
		Me._SSTab_Activation_TabPage1.PerformLayout()
		Me._SSTab_Activation_TabPage0.ResumeLayout(False)
		Me._SSTab_Activation_TabPage0.PerformLayout()
		Me._SSTab_Activation_TabPage2.ResumeLayout(False)
		Me._SSTab_Activation_TabPage2.PerformLayout()
		Me._SSTab_Activation_TabPage3.ResumeLayout(False)
		Me.fraDemo.ResumeLayout(False)
		Me.fraLicense.ResumeLayout(False)
		Me.fraLicense.PerformLayout()
		CType(Me.PictResultsLogo, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.lblLabel, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.lblLicense, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.lblText, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.lneLine, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)
	End Sub
#End Region
End Class
