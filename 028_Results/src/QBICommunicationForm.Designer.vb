<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class QBICommunicationForm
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
    Public WithEvents cmdProcXML As System.Windows.Forms.Button
    Public WithEvents txt_QBCompFile As System.Windows.Forms.TextBox
    Public WithEvents txt_RequestXML As System.Windows.Forms.TextBox
    Public WithEvents txt_ResponseXML As System.Windows.Forms.TextBox
    Public WithEvents txt_QBServer As System.Windows.Forms.TextBox
    Public WithEvents cboXMLFiles As System.Windows.Forms.ComboBox
    Public WithEvents cmdLoadXML As System.Windows.Forms.Button
    Public WithEvents cmdParse As System.Windows.Forms.Button
    Public WithEvents lblReq As System.Windows.Forms.Label
    Public WithEvents Label6 As System.Windows.Forms.Label
    Public WithEvents Label7 As System.Windows.Forms.Label
    Public WithEvents Label23 As System.Windows.Forms.Label
    Public WithEvents frmQBComm As System.Windows.Forms.GroupBox
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.frmQBComm = New System.Windows.Forms.GroupBox()
        Me.cmdProcXML = New System.Windows.Forms.Button()
        Me.txt_QBCompFile = New System.Windows.Forms.TextBox()
        Me.txt_RequestXML = New System.Windows.Forms.TextBox()
        Me.txt_ResponseXML = New System.Windows.Forms.TextBox()
        Me.txt_QBServer = New System.Windows.Forms.TextBox()
        Me.cboXMLFiles = New System.Windows.Forms.ComboBox()
        Me.cmdLoadXML = New System.Windows.Forms.Button()
        Me.cmdParse = New System.Windows.Forms.Button()
        Me.lblReq = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.frmQBComm.SuspendLayout()
        Me.SuspendLayout()
        '
        'frmQBComm
        '
        Me.frmQBComm.BackColor = System.Drawing.SystemColors.Control
        Me.frmQBComm.Controls.Add(Me.cmdProcXML)
        Me.frmQBComm.Controls.Add(Me.txt_QBCompFile)
        Me.frmQBComm.Controls.Add(Me.txt_RequestXML)
        Me.frmQBComm.Controls.Add(Me.txt_ResponseXML)
        Me.frmQBComm.Controls.Add(Me.txt_QBServer)
        Me.frmQBComm.Controls.Add(Me.cboXMLFiles)
        Me.frmQBComm.Controls.Add(Me.cmdLoadXML)
        Me.frmQBComm.Controls.Add(Me.cmdParse)
        Me.frmQBComm.Controls.Add(Me.lblReq)
        Me.frmQBComm.Controls.Add(Me.Label6)
        Me.frmQBComm.Controls.Add(Me.Label7)
        Me.frmQBComm.Controls.Add(Me.Label23)
        Me.frmQBComm.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frmQBComm.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frmQBComm.Location = New System.Drawing.Point(0, 0)
        Me.frmQBComm.Name = "frmQBComm"
        Me.frmQBComm.Padding = New System.Windows.Forms.Padding(0)
        Me.frmQBComm.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.frmQBComm.Size = New System.Drawing.Size(651, 348)
        Me.frmQBComm.TabIndex = 0
        Me.frmQBComm.TabStop = False
        Me.frmQBComm.Text = "Communiation"
        '
        'cmdProcXML
        '
        Me.cmdProcXML.BackColor = System.Drawing.SystemColors.Control
        Me.cmdProcXML.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdProcXML.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProcXML.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdProcXML.Location = New System.Drawing.Point(26, 322)
        Me.cmdProcXML.Name = "cmdProcXML"
        Me.cmdProcXML.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdProcXML.Size = New System.Drawing.Size(75, 23)
        Me.cmdProcXML.TabIndex = 8
        Me.cmdProcXML.Text = "Process Request"
        Me.cmdProcXML.UseVisualStyleBackColor = True
        '
        'txt_QBCompFile
        '
        Me.txt_QBCompFile.AcceptsReturn = True
        Me.txt_QBCompFile.BackColor = System.Drawing.SystemColors.Window
        Me.txt_QBCompFile.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txt_QBCompFile.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_QBCompFile.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txt_QBCompFile.Location = New System.Drawing.Point(158, 18)
        Me.txt_QBCompFile.MaxLength = 0
        Me.txt_QBCompFile.Name = "txt_QBCompFile"
        Me.txt_QBCompFile.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txt_QBCompFile.Size = New System.Drawing.Size(380, 19)
        Me.txt_QBCompFile.TabIndex = 7
        Me.txt_QBCompFile.Text = "C:\Program Files\Intuit\QuickBooks\Data\Demo Company.QBW"
        '
        'txt_RequestXML
        '
        Me.txt_RequestXML.AcceptsReturn = True
        Me.txt_RequestXML.BackColor = System.Drawing.SystemColors.Window
        Me.txt_RequestXML.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txt_RequestXML.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_RequestXML.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txt_RequestXML.Location = New System.Drawing.Point(26, 67)
        Me.txt_RequestXML.MaxLength = 0
        Me.txt_RequestXML.Multiline = True
        Me.txt_RequestXML.Name = "txt_RequestXML"
        Me.txt_RequestXML.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txt_RequestXML.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txt_RequestXML.Size = New System.Drawing.Size(593, 117)
        Me.txt_RequestXML.TabIndex = 6
        '
        'txt_ResponseXML
        '
        Me.txt_ResponseXML.AcceptsReturn = True
        Me.txt_ResponseXML.BackColor = System.Drawing.SystemColors.Window
        Me.txt_ResponseXML.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txt_ResponseXML.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_ResponseXML.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txt_ResponseXML.Location = New System.Drawing.Point(26, 199)
        Me.txt_ResponseXML.MaxLength = 0
        Me.txt_ResponseXML.Multiline = True
        Me.txt_ResponseXML.Name = "txt_ResponseXML"
        Me.txt_ResponseXML.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txt_ResponseXML.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txt_ResponseXML.Size = New System.Drawing.Size(593, 117)
        Me.txt_ResponseXML.TabIndex = 5
        '
        'txt_QBServer
        '
        Me.txt_QBServer.AcceptsReturn = True
        Me.txt_QBServer.BackColor = System.Drawing.SystemColors.Window
        Me.txt_QBServer.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txt_QBServer.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_QBServer.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txt_QBServer.Location = New System.Drawing.Point(223, 37)
        Me.txt_QBServer.MaxLength = 0
        Me.txt_QBServer.Name = "txt_QBServer"
        Me.txt_QBServer.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txt_QBServer.Size = New System.Drawing.Size(380, 19)
        Me.txt_QBServer.TabIndex = 4
        Me.txt_QBServer.Text = "Computer"
        Me.txt_QBServer.Visible = False
        '
        'cboXMLFiles
        '
        Me.cboXMLFiles.BackColor = System.Drawing.SystemColors.Window
        Me.cboXMLFiles.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboXMLFiles.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboXMLFiles.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboXMLFiles.Location = New System.Drawing.Point(127, 322)
        Me.cboXMLFiles.Name = "cboXMLFiles"
        Me.cboXMLFiles.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboXMLFiles.Size = New System.Drawing.Size(324, 21)
        Me.cboXMLFiles.TabIndex = 3
        Me.cboXMLFiles.Text = "Combo1"
        '
        'cmdLoadXML
        '
        Me.cmdLoadXML.BackColor = System.Drawing.SystemColors.Control
        Me.cmdLoadXML.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdLoadXML.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdLoadXML.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdLoadXML.Location = New System.Drawing.Point(460, 322)
        Me.cmdLoadXML.Name = "cmdLoadXML"
        Me.cmdLoadXML.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdLoadXML.Size = New System.Drawing.Size(75, 23)
        Me.cmdLoadXML.TabIndex = 2
        Me.cmdLoadXML.Text = "Load"
        Me.cmdLoadXML.UseVisualStyleBackColor = True
        '
        'cmdParse
        '
        Me.cmdParse.BackColor = System.Drawing.SystemColors.Control
        Me.cmdParse.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdParse.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdParse.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdParse.Location = New System.Drawing.Point(545, 322)
        Me.cmdParse.Name = "cmdParse"
        Me.cmdParse.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdParse.Size = New System.Drawing.Size(75, 23)
        Me.cmdParse.TabIndex = 1
        Me.cmdParse.Text = "Parse"
        Me.cmdParse.UseVisualStyleBackColor = True
        '
        'lblReq
        '
        Me.lblReq.BackColor = System.Drawing.SystemColors.Control
        Me.lblReq.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblReq.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblReq.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblReq.Location = New System.Drawing.Point(26, 53)
        Me.lblReq.Name = "lblReq"
        Me.lblReq.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblReq.Size = New System.Drawing.Size(191, 15)
        Me.lblReq.TabIndex = 12
        Me.lblReq.Text = "request xml"
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.SystemColors.Control
        Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(25, 19)
        Me.Label6.Name = "Label6"
        Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label6.Size = New System.Drawing.Size(131, 15)
        Me.Label6.TabIndex = 11
        Me.Label6.Text = "Quickbooks Company File"
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.SystemColors.Control
        Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(26, 185)
        Me.Label7.Name = "Label7"
        Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label7.Size = New System.Drawing.Size(191, 15)
        Me.Label7.TabIndex = 10
        Me.Label7.Text = "response xml"
        '
        'Label23
        '
        Me.Label23.BackColor = System.Drawing.SystemColors.Control
        Me.Label23.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label23.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label23.Location = New System.Drawing.Point(87, 38)
        Me.Label23.Name = "Label23"
        Me.Label23.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label23.Size = New System.Drawing.Size(131, 15)
        Me.Label23.TabIndex = 9
        Me.Label23.Text = "Quickbooks Computer"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Label23.Visible = False
        '
        'QBICommunicationForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(662, 357)
        Me.Controls.Add(Me.frmQBComm)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Location = New System.Drawing.Point(4, 23)
        Me.Name = "QBICommunicationForm"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text = "Communications with Quickbooks -- Testing only"
        Me.frmQBComm.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
#End Region
End Class
