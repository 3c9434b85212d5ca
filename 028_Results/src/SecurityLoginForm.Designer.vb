<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class SecurityLoginForm
#Region "Windows Form Designer generated code "
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()>
    Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
    ' Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents ctlPasswordMain As PasswordControl
    Public WithEvents Frame1 As System.Windows.Forms.GroupBox
    Public WithEvents lblDateTime As System.Windows.Forms.Label
    Public WithEvents lblEvaluation As System.Windows.Forms.Label
    Public WithEvents lblLicense_0 As System.Windows.Forms.Label
    Public WithEvents lblCopyrightStatement As System.Windows.Forms.Label
    Public WithEvents lblTrademarkStatement As System.Windows.Forms.Label
    Public WithEvents lblVersion As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SecurityLoginForm))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.ctlPasswordMain = New Results.PasswordControl()
        Me.lblDateTime = New System.Windows.Forms.Label()
        Me.lblEvaluation = New System.Windows.Forms.Label()
        Me.lblLicense_0 = New System.Windows.Forms.Label()
        Me.lblCopyrightStatement = New System.Windows.Forms.Label()
        Me.lblTrademarkStatement = New System.Windows.Forms.Label()
        Me.lblVersion = New System.Windows.Forms.Label()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.FraCreatedBy = New System.Windows.Forms.GroupBox()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.lblVoice = New System.Windows.Forms.Label()
        Me.lblWeb = New System.Windows.Forms.Label()
        Me.lblPhone = New System.Windows.Forms.Label()
        Me.lblLabel_0 = New System.Windows.Forms.Label()
        Me.lblEMail = New System.Windows.Forms.Label()
        Me.lblLabel_9 = New System.Windows.Forms.Label()
        Me.lblLicensedTo = New System.Windows.Forms.Label()
        Me.lblSerial = New System.Windows.Forms.Label()
        Me.lblLoggedOn = New System.Windows.Forms.Label()
        Me.lblLicensedUsers = New System.Windows.Forms.Label()
        Me.lblLicense_6 = New System.Windows.Forms.Label()
        Me.lblLicense_2 = New System.Windows.Forms.Label()
        Me.PictResultsLogo = New System.Windows.Forms.PictureBox()
        Me.PictCustomLogo = New System.Windows.Forms.PictureBox()
        Me.Frame1.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.FraCreatedBy.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        CType(Me.PictResultsLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictCustomLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Frame1
        '
        Me.Frame1.AutoSize = True
        Me.Frame1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.Frame1.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel1.SetColumnSpan(Me.Frame1, 4)
        Me.Frame1.Controls.Add(Me.ctlPasswordMain)
        Me.Frame1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(7, 2)
        Me.Frame1.Margin = New System.Windows.Forms.Padding(2, 2, 2, 15)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Padding = New System.Windows.Forms.Padding(0, 0, 0, 2)
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(316, 102)
        Me.Frame1.TabIndex = 0
        Me.Frame1.TabStop = False
        '
        'ctlPasswordMain
        '
        Me.ctlPasswordMain.AdminMSAccessName = ""
        Me.ctlPasswordMain.AdminODBCDSNName = ""
        Me.ctlPasswordMain.AdminODBCPassword = ""
        Me.ctlPasswordMain.AdminODBCUserID = ""
        Me.ctlPasswordMain.AutoSize = True
        Me.ctlPasswordMain.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ctlPasswordMain.BackColor = System.Drawing.Color.Transparent
        Me.ctlPasswordMain.DefaultAdminID = "ADMIN"
        Me.ctlPasswordMain.DefaultAdminPassword = ""
        Me.ctlPasswordMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ctlPasswordMain.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ctlPasswordMain.Location = New System.Drawing.Point(0, 13)
        Me.ctlPasswordMain.Margin = New System.Windows.Forms.Padding(2)
        Me.ctlPasswordMain.MSAccessName = Nothing
        Me.ctlPasswordMain.Name = "ctlPasswordMain"
        Me.ctlPasswordMain.ODBCDSN = Nothing
        Me.ctlPasswordMain.ODBCPassword = Nothing
        Me.ctlPasswordMain.ODBCUserID = Nothing
        Me.ctlPasswordMain.ShowDSN = Results.PasswordControl.DSNBoolean.DSNFALSE
        Me.ctlPasswordMain.Size = New System.Drawing.Size(316, 87)
        Me.ctlPasswordMain.TabIndex = 1
        '
        'lblDateTime
        '
        Me.lblDateTime.AutoSize = True
        Me.lblDateTime.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel1.SetColumnSpan(Me.lblDateTime, 2)
        Me.lblDateTime.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDateTime.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDateTime.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDateTime.Location = New System.Drawing.Point(7, 158)
        Me.lblDateTime.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblDateTime.Name = "lblDateTime"
        Me.lblDateTime.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDateTime.Size = New System.Drawing.Size(112, 13)
        Me.lblDateTime.TabIndex = 19
        Me.lblDateTime.Text = "this is the Date && Time"
        '
        'lblEvaluation
        '
        Me.lblEvaluation.AutoSize = True
        Me.lblEvaluation.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel1.SetColumnSpan(Me.lblEvaluation, 4)
        Me.lblEvaluation.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblEvaluation.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEvaluation.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblEvaluation.Location = New System.Drawing.Point(7, 119)
        Me.lblEvaluation.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblEvaluation.Name = "lblEvaluation"
        Me.lblEvaluation.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblEvaluation.Size = New System.Drawing.Size(217, 13)
        Me.lblEvaluation.TabIndex = 20
        Me.lblEvaluation.Text = "First-time use, ID='ADMIN' and No Password"
        Me.lblEvaluation.Visible = False
        '
        'lblLicense_0
        '
        Me.lblLicense_0.AutoSize = True
        Me.lblLicense_0.BackColor = System.Drawing.Color.Transparent
        Me.lblLicense_0.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblLicense_0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLicense_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLicense_0.Location = New System.Drawing.Point(7, 171)
        Me.lblLicense_0.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblLicense_0.Name = "lblLicense_0"
        Me.lblLicense_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblLicense_0.Size = New System.Drawing.Size(1, 13)
        Me.lblLicense_0.TabIndex = 17
        Me.lblLicense_0.Text = "Licensed To: "
        '
        'lblCopyrightStatement
        '
        Me.lblCopyrightStatement.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.lblCopyrightStatement.BackColor = System.Drawing.Color.Transparent
        Me.lblCopyrightStatement.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCopyrightStatement.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCopyrightStatement.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCopyrightStatement.Location = New System.Drawing.Point(7, 290)
        Me.lblCopyrightStatement.Margin = New System.Windows.Forms.Padding(10, 10, 2, 0)
        Me.lblCopyrightStatement.Name = "lblCopyrightStatement"
        Me.lblCopyrightStatement.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.lblCopyrightStatement.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCopyrightStatement.Size = New System.Drawing.Size(312, 13)
        Me.lblCopyrightStatement.TabIndex = 9
        Me.lblCopyrightStatement.Text = "Copyright © 2002- Example Software Co."
        '
        'lblTrademarkStatement
        '
        Me.lblTrademarkStatement.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.lblTrademarkStatement.BackColor = System.Drawing.Color.Transparent
        Me.lblTrademarkStatement.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTrademarkStatement.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTrademarkStatement.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTrademarkStatement.Location = New System.Drawing.Point(7, 303)
        Me.lblTrademarkStatement.Margin = New System.Windows.Forms.Padding(10, 0, 2, 0)
        Me.lblTrademarkStatement.Name = "lblTrademarkStatement"
        Me.lblTrademarkStatement.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.lblTrademarkStatement.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTrademarkStatement.Size = New System.Drawing.Size(319, 13)
        Me.lblTrademarkStatement.TabIndex = 8
        Me.lblTrademarkStatement.Text = "Results® is a Registered Trademark."
        '
        'lblVersion
        '
        Me.lblVersion.AutoSize = True
        Me.lblVersion.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel1.SetColumnSpan(Me.lblVersion, 2)
        Me.lblVersion.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblVersion.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVersion.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblVersion.Location = New System.Drawing.Point(7, 132)
        Me.lblVersion.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblVersion.Size = New System.Drawing.Size(98, 13)
        Me.lblVersion.TabIndex = 2
        Me.lblVersion.Text = "this is the version #"
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Location = New System.Drawing.Point(40, 114)
        Me.SplitContainer1.MaximumSize = New System.Drawing.Size(711, 425)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.TableLayoutPanel1)
        Me.SplitContainer1.Panel2.Controls.Add(Me.lblCopyrightStatement)
        Me.SplitContainer1.Panel2.Controls.Add(Me.lblTrademarkStatement)
        Me.SplitContainer1.Panel2.Padding = New System.Windows.Forms.Padding(5, 5, 5, 5)
        Me.SplitContainer1.Size = New System.Drawing.Size(369, 321)
        Me.SplitContainer1.SplitterDistance = 25
        Me.SplitContainer1.TabIndex = 23
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.AutoSize = True
        Me.TableLayoutPanel1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanel1.ColumnCount = 4
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 0.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 63.71705!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.06909!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 11.21385!))
        Me.TableLayoutPanel1.Controls.Add(Me.Frame1, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.FraCreatedBy, 0, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.lblEvaluation, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.lblLicensedTo, 1, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.lblDateTime, 0, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.lblLicense_0, 0, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.lblVersion, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.lblSerial, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.lblLoggedOn, 3, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.lblLicensedUsers, 3, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.lblLicense_6, 2, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.lblLicense_2, 2, 3)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.TableLayoutPanel1.GrowStyle = System.Windows.Forms.TableLayoutPanelGrowStyle.AddColumns
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(5, 5)
        Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(3, 3, 3, 10)
        Me.TableLayoutPanel1.MaximumSize = New System.Drawing.Size(512, 420)
        Me.TableLayoutPanel1.MinimumSize = New System.Drawing.Size(314, 235)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.Padding = New System.Windows.Forms.Padding(5, 0, 5, 10)
        Me.TableLayoutPanel1.RowCount = 7
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(330, 265)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'FraCreatedBy
        '
        Me.FraCreatedBy.AutoSize = True
        Me.FraCreatedBy.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.FraCreatedBy.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel1.SetColumnSpan(Me.FraCreatedBy, 4)
        Me.FraCreatedBy.Controls.Add(Me.TableLayoutPanel2)
        Me.FraCreatedBy.Dock = System.Windows.Forms.DockStyle.Top
        Me.FraCreatedBy.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FraCreatedBy.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FraCreatedBy.Location = New System.Drawing.Point(7, 199)
        Me.FraCreatedBy.Margin = New System.Windows.Forms.Padding(2, 15, 2, 0)
        Me.FraCreatedBy.Name = "FraCreatedBy"
        Me.FraCreatedBy.Padding = New System.Windows.Forms.Padding(0, 2, 0, 2)
        Me.FraCreatedBy.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FraCreatedBy.Size = New System.Drawing.Size(316, 56)
        Me.FraCreatedBy.TabIndex = 3
        Me.FraCreatedBy.TabStop = False
        Me.FraCreatedBy.Text = "  Technical Support && Product Information  "
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.AutoSize = True
        Me.TableLayoutPanel2.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanel2.ColumnCount = 2
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel2.Controls.Add(Me.lblVoice, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.lblWeb, 1, 2)
        Me.TableLayoutPanel2.Controls.Add(Me.lblPhone, 1, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.lblLabel_0, 0, 2)
        Me.TableLayoutPanel2.Controls.Add(Me.lblEMail, 1, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.lblLabel_9, 0, 1)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(0, 15)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 3
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(316, 39)
        Me.TableLayoutPanel2.TabIndex = 12
        '
        'lblVoice
        '
        Me.lblVoice.AutoSize = True
        Me.lblVoice.BackColor = System.Drawing.Color.Transparent
        Me.lblVoice.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblVoice.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVoice.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblVoice.Location = New System.Drawing.Point(2, 0)
        Me.lblVoice.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblVoice.Name = "lblVoice"
        Me.lblVoice.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblVoice.Size = New System.Drawing.Size(37, 13)
        Me.lblVoice.TabIndex = 10
        Me.lblVoice.Text = "Voice:"
        Me.lblVoice.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblWeb
        '
        Me.lblWeb.AutoSize = True
        Me.lblWeb.BackColor = System.Drawing.Color.Transparent
        Me.lblWeb.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWeb.ForeColor = System.Drawing.Color.Blue
        Me.lblWeb.Location = New System.Drawing.Point(55, 26)
        Me.lblWeb.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblWeb.Name = "lblWeb"
        Me.lblWeb.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblWeb.Size = New System.Drawing.Size(250, 13)
        Me.lblWeb.TabIndex = 7
        Me.lblWeb.Text = "http://www.product-site.example"
        '
        'lblPhone
        '
        Me.lblPhone.AutoSize = True
        Me.lblPhone.BackColor = System.Drawing.Color.Transparent
        Me.lblPhone.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPhone.ForeColor = System.Drawing.Color.Black
        Me.lblPhone.Location = New System.Drawing.Point(55, 0)
        Me.lblPhone.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblPhone.Name = "lblPhone"
        Me.lblPhone.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPhone.Size = New System.Drawing.Size(150, 13)
        Me.lblPhone.TabIndex = 11
        Me.lblPhone.Text = "555.010.0100 / 555.010.0199"
        '
        'lblLabel_0
        '
        Me.lblLabel_0.AutoSize = True
        Me.lblLabel_0.BackColor = System.Drawing.Color.Transparent
        Me.lblLabel_0.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblLabel_0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLabel_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLabel_0.Location = New System.Drawing.Point(2, 26)
        Me.lblLabel_0.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblLabel_0.Name = "lblLabel_0"
        Me.lblLabel_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblLabel_0.Size = New System.Drawing.Size(49, 13)
        Me.lblLabel_0.TabIndex = 4
        Me.lblLabel_0.Text = "Website:"
        '
        'lblEMail
        '
        Me.lblEMail.AutoSize = True
        Me.lblEMail.BackColor = System.Drawing.Color.Transparent
        Me.lblEMail.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEMail.ForeColor = System.Drawing.Color.Blue
        Me.lblEMail.Location = New System.Drawing.Point(55, 13)
        Me.lblEMail.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblEMail.Name = "lblEMail"
        Me.lblEMail.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblEMail.Size = New System.Drawing.Size(158, 13)
        Me.lblEMail.TabIndex = 5
        Me.lblEMail.Text = "support@vendor.example"
        '
        'lblLabel_9
        '
        Me.lblLabel_9.AutoSize = True
        Me.lblLabel_9.BackColor = System.Drawing.Color.Transparent
        Me.lblLabel_9.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblLabel_9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLabel_9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLabel_9.Location = New System.Drawing.Point(2, 13)
        Me.lblLabel_9.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblLabel_9.Name = "lblLabel_9"
        Me.lblLabel_9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblLabel_9.Size = New System.Drawing.Size(39, 13)
        Me.lblLabel_9.TabIndex = 6
        Me.lblLabel_9.Text = "E-Mail:"
        Me.lblLabel_9.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblLicensedTo
        '
        Me.lblLicensedTo.AutoSize = True
        Me.lblLicensedTo.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel1.SetColumnSpan(Me.lblLicensedTo, 3)
        Me.lblLicensedTo.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblLicensedTo.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblLicensedTo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLicensedTo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLicensedTo.Location = New System.Drawing.Point(7, 171)
        Me.lblLicensedTo.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblLicensedTo.Name = "lblLicensedTo"
        Me.lblLicensedTo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblLicensedTo.Size = New System.Drawing.Size(0, 13)
        Me.lblLicensedTo.TabIndex = 18
        Me.lblLicensedTo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblSerial
        '
        Me.lblSerial.AutoSize = True
        Me.lblSerial.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel1.SetColumnSpan(Me.lblSerial, 2)
        Me.lblSerial.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSerial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSerial.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSerial.Location = New System.Drawing.Point(7, 145)
        Me.lblSerial.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblSerial.MaximumSize = New System.Drawing.Size(0, 20)
        Me.lblSerial.Name = "lblSerial"
        Me.lblSerial.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSerial.Size = New System.Drawing.Size(0, 13)
        Me.lblSerial.TabIndex = 16
        '
        'lblLoggedOn
        '
        Me.lblLoggedOn.AutoSize = True
        Me.lblLoggedOn.BackColor = System.Drawing.Color.Transparent
        Me.lblLoggedOn.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblLoggedOn.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblLoggedOn.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLoggedOn.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLoggedOn.Location = New System.Drawing.Point(290, 158)
        Me.lblLoggedOn.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblLoggedOn.Name = "lblLoggedOn"
        Me.lblLoggedOn.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblLoggedOn.Size = New System.Drawing.Size(0, 13)
        Me.lblLoggedOn.TabIndex = 13
        Me.lblLoggedOn.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblLicensedUsers
        '
        Me.lblLicensedUsers.AutoSize = True
        Me.lblLicensedUsers.BackColor = System.Drawing.Color.Transparent
        Me.lblLicensedUsers.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblLicensedUsers.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblLicensedUsers.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLicensedUsers.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLicensedUsers.Location = New System.Drawing.Point(290, 145)
        Me.lblLicensedUsers.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblLicensedUsers.Name = "lblLicensedUsers"
        Me.lblLicensedUsers.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblLicensedUsers.Size = New System.Drawing.Size(0, 13)
        Me.lblLicensedUsers.TabIndex = 14
        Me.lblLicensedUsers.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblLicense_6
        '
        Me.lblLicense_6.AutoSize = True
        Me.lblLicense_6.BackColor = System.Drawing.Color.Transparent
        Me.lblLicense_6.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblLicense_6.Dock = System.Windows.Forms.DockStyle.Right
        Me.lblLicense_6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLicense_6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLicense_6.Location = New System.Drawing.Point(222, 158)
        Me.lblLicense_6.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblLicense_6.Name = "lblLicense_6"
        Me.lblLicense_6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblLicense_6.Size = New System.Drawing.Size(64, 13)
        Me.lblLicense_6.TabIndex = 12
        Me.lblLicense_6.Text = "Logged-on: "
        Me.lblLicense_6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblLicense_2
        '
        Me.lblLicense_2.AutoSize = True
        Me.lblLicense_2.BackColor = System.Drawing.Color.Transparent
        Me.lblLicense_2.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblLicense_2.Dock = System.Windows.Forms.DockStyle.Right
        Me.lblLicense_2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLicense_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLicense_2.Location = New System.Drawing.Point(230, 145)
        Me.lblLicense_2.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblLicense_2.Name = "lblLicense_2"
        Me.lblLicense_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblLicense_2.Size = New System.Drawing.Size(56, 13)
        Me.lblLicense_2.TabIndex = 15
        Me.lblLicense_2.Text = "Licensed: "
        Me.lblLicense_2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'PictResultsLogo
        '
        Me.PictResultsLogo.BackColor = System.Drawing.Color.Transparent
        Me.PictResultsLogo.Cursor = System.Windows.Forms.Cursors.Default
        Me.PictResultsLogo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PictResultsLogo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.PictResultsLogo.Image = CType(resources.GetObject("PictResultsLogo.Image"), System.Drawing.Image)
        Me.PictResultsLogo.Location = New System.Drawing.Point(75, 8)
        Me.PictResultsLogo.Name = "PictResultsLogo"
        Me.PictResultsLogo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PictResultsLogo.Size = New System.Drawing.Size(326, 75)
        Me.PictResultsLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictResultsLogo.TabIndex = 27
        Me.PictResultsLogo.TabStop = False
        '
        'PictCustomLogo
        '
        Me.PictCustomLogo.BackColor = System.Drawing.Color.Transparent
        Me.PictCustomLogo.Cursor = System.Windows.Forms.Cursors.Default
        Me.PictCustomLogo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PictCustomLogo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.PictCustomLogo.Image = CType(resources.GetObject("PictCustomLogo.Image"), System.Drawing.Image)
        Me.PictCustomLogo.Location = New System.Drawing.Point(188, 27)
        Me.PictCustomLogo.Name = "PictCustomLogo"
        Me.PictCustomLogo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PictCustomLogo.Size = New System.Drawing.Size(93, 42)
        Me.PictCustomLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictCustomLogo.TabIndex = 28
        Me.PictCustomLogo.TabStop = False
        Me.PictCustomLogo.Visible = False
        '
        'SecurityLoginForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoSize = True
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(474, 446)
        Me.Controls.Add(Me.PictCustomLogo)
        Me.Controls.Add(Me.PictResultsLogo)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(120, 172)
        Me.Margin = New System.Windows.Forms.Padding(2)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(480, 329)
        Me.Name = "SecurityLoginForm"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Login"
        Me.Frame1.ResumeLayout(False)
        Me.Frame1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.Panel2.PerformLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.FraCreatedBy.ResumeLayout(False)
        Me.FraCreatedBy.PerformLayout()
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel2.PerformLayout()
        CType(Me.PictResultsLogo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictCustomLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Public WithEvents lblSerial As System.Windows.Forms.Label
    Public WithEvents PictResultsLogo As System.Windows.Forms.PictureBox
    Public WithEvents FraCreatedBy As System.Windows.Forms.GroupBox
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Public WithEvents lblVoice As System.Windows.Forms.Label
    Public WithEvents lblWeb As System.Windows.Forms.Label
    Public WithEvents lblPhone As System.Windows.Forms.Label
    Public WithEvents lblLabel_0 As System.Windows.Forms.Label
    Public WithEvents lblEMail As System.Windows.Forms.Label
    Public WithEvents lblLabel_9 As System.Windows.Forms.Label
    Public WithEvents lblLicensedTo As System.Windows.Forms.Label
    Public WithEvents lblLoggedOn As System.Windows.Forms.Label
    Public WithEvents lblLicensedUsers As System.Windows.Forms.Label
    Public WithEvents lblLicense_6 As System.Windows.Forms.Label
    Public WithEvents lblLicense_2 As System.Windows.Forms.Label
    Public WithEvents PictCustomLogo As System.Windows.Forms.PictureBox
#End Region
End Class
