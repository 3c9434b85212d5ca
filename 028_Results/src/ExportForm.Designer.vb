<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ExportForm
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

    Public WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents cmdSelectTarget As System.Windows.Forms.Button
    Public WithEvents dlgExportOpen As System.Windows.Forms.OpenFileDialog
    Public WithEvents dlgExportSave As System.Windows.Forms.SaveFileDialog
    Public WithEvents cmdExport As System.Windows.Forms.Button
    Public WithEvents progressBar As System.Windows.Forms.ProgressBar
    Public WithEvents cboTargetFormat As System.Windows.Forms.ComboBox
    Public WithEvents cboSourceTable As System.Windows.Forms.ComboBox
    Public WithEvents _lblSteps_4 As System.Windows.Forms.Label
    Public WithEvents lblTargetFormat As System.Windows.Forms.Label
    Public WithEvents lblSourceTable As System.Windows.Forms.Label
    Public WithEvents FraExportInfo As System.Windows.Forms.GroupBox
    Public WithEvents cmdExit As System.Windows.Forms.Button
    Public WithEvents lblSteps As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdSelectTarget = New System.Windows.Forms.Button()
        Me.dlgExportOpen = New System.Windows.Forms.OpenFileDialog()
        Me.dlgExportSave = New System.Windows.Forms.SaveFileDialog()
        Me.cmdExport = New System.Windows.Forms.Button()
        Me.FraExportInfo = New System.Windows.Forms.GroupBox()
        Me.lblTargetFile_Text = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cbHeaders = New System.Windows.Forms.CheckBox()
        Me.lblStep5 = New System.Windows.Forms.Label()
        Me.cboTargetFormat = New System.Windows.Forms.ComboBox()
        Me.cboSourceTable = New System.Windows.Forms.ComboBox()
        Me._lblSteps_4 = New System.Windows.Forms.Label()
        Me.lblTargetFormat = New System.Windows.Forms.Label()
        Me.lblSourceTable = New System.Windows.Forms.Label()
        Me.progressBar = New System.Windows.Forms.ProgressBar()
        Me.cmdExit = New System.Windows.Forms.Button()
        Me.lblSteps = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
        Me.ShapeContainer1 = New Microsoft.VisualBasic.PowerPacks.ShapeContainer()
        Me.LineShape1 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.LineShape2 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.LineShape3 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.LineShape4 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.LineShape5 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.FraExportInfo.SuspendLayout()
        CType(Me.lblSteps, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdSelectTarget
        '
        Me.cmdSelectTarget.Location = New System.Drawing.Point(20, 206)
        Me.cmdSelectTarget.Name = "cmdSelectTarget"
        Me.cmdSelectTarget.Size = New System.Drawing.Size(85, 23)
        Me.cmdSelectTarget.TabIndex = 2
        Me.cmdSelectTarget.Text = "Browse..."
        '
        'cmdExport
        '
        Me.cmdExport.Location = New System.Drawing.Point(20, 356)
        Me.cmdExport.Name = "cmdExport"
        Me.cmdExport.Size = New System.Drawing.Size(85, 23)
        Me.cmdExport.TabIndex = 5
        Me.cmdExport.Text = "Export"
        '
        'FraExportInfo
        '
        Me.FraExportInfo.BackColor = System.Drawing.SystemColors.Control
        Me.FraExportInfo.Controls.Add(Me.Label1)
        Me.FraExportInfo.Controls.Add(Me.lblTargetFile_Text)
        Me.FraExportInfo.Controls.Add(Me.Label2)
        Me.FraExportInfo.Controls.Add(Me.cbHeaders)
        Me.FraExportInfo.Controls.Add(Me.lblStep5)
        Me.FraExportInfo.Controls.Add(Me.cmdExport)
        Me.FraExportInfo.Controls.Add(Me.cboTargetFormat)
        Me.FraExportInfo.Controls.Add(Me.cboSourceTable)
        Me.FraExportInfo.Controls.Add(Me.cmdSelectTarget)
        Me.FraExportInfo.Controls.Add(Me.lblTargetFormat)
        Me.FraExportInfo.Controls.Add(Me.lblSourceTable)
        Me.FraExportInfo.Controls.Add(Me.ShapeContainer1)
        Me.FraExportInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FraExportInfo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FraExportInfo.Location = New System.Drawing.Point(11, 6)
        Me.FraExportInfo.Name = "FraExportInfo"
        Me.FraExportInfo.Padding = New System.Windows.Forms.Padding(0)
        Me.FraExportInfo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FraExportInfo.Size = New System.Drawing.Size(501, 393)
        Me.FraExportInfo.TabIndex = 8
        Me.FraExportInfo.TabStop = False
        Me.FraExportInfo.Text = " Export Specifications "
        '
        'lblTargetFile_Text
        '
        Me.lblTargetFile_Text.BackColor = System.Drawing.SystemColors.Control
        Me.lblTargetFile_Text.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lblTargetFile_Text.Location = New System.Drawing.Point(115, 205)
        Me.lblTargetFile_Text.Multiline = True
        Me.lblTargetFile_Text.Name = "lblTargetFile_Text"
        Me.lblTargetFile_Text.ReadOnly = True
        Me.lblTargetFile_Text.Size = New System.Drawing.Size(361, 24)
        Me.lblTargetFile_Text.TabIndex = 30
        Me.lblTargetFile_Text.Text = "<< Target File >>"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(20, 250)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(99, 17)
        Me.Label2.TabIndex = 28
        Me.Label2.Text = "Select Header"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cbHeaders
        '
        Me.cbHeaders.AutoSize = True
        Me.cbHeaders.Checked = True
        Me.cbHeaders.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbHeaders.Location = New System.Drawing.Point(20, 286)
        Me.cbHeaders.Name = "cbHeaders"
        Me.cbHeaders.Size = New System.Drawing.Size(300, 17)
        Me.cbHeaders.TabIndex = 27
        Me.cbHeaders.Text = "Include Field Names as the First Line of the Exported Data"
        Me.cbHeaders.UseVisualStyleBackColor = True
        '
        'lblStep5
        '
        Me.lblStep5.BackColor = System.Drawing.SystemColors.Control
        Me.lblStep5.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblStep5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStep5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblStep5.Location = New System.Drawing.Point(20, 323)
        Me.lblStep5.Name = "lblStep5"
        Me.lblStep5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblStep5.Size = New System.Drawing.Size(99, 17)
        Me.lblStep5.TabIndex = 26
        Me.lblStep5.Text = "Start Export"
        Me.lblStep5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboTargetFormat
        '
        Me.cboTargetFormat.BackColor = System.Drawing.SystemColors.Window
        Me.cboTargetFormat.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboTargetFormat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTargetFormat.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTargetFormat.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboTargetFormat.Location = New System.Drawing.Point(20, 129)
        Me.cboTargetFormat.Name = "cboTargetFormat"
        Me.cboTargetFormat.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboTargetFormat.Size = New System.Drawing.Size(413, 21)
        Me.cboTargetFormat.TabIndex = 1
        '
        'cboSourceTable
        '
        Me.cboSourceTable.BackColor = System.Drawing.SystemColors.Window
        Me.cboSourceTable.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboSourceTable.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSourceTable.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboSourceTable.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboSourceTable.Location = New System.Drawing.Point(20, 57)
        Me.cboSourceTable.Name = "cboSourceTable"
        Me.cboSourceTable.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboSourceTable.Size = New System.Drawing.Size(413, 21)
        Me.cboSourceTable.TabIndex = 0
        '
        '_lblSteps_4
        '
        Me._lblSteps_4.BackColor = System.Drawing.SystemColors.Control
        Me._lblSteps_4.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblSteps_4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblSteps_4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSteps.SetIndex(Me._lblSteps_4, CType(4, Short))
        Me._lblSteps_4.Location = New System.Drawing.Point(29, 24)
        Me._lblSteps_4.Name = "_lblSteps_4"
        Me._lblSteps_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblSteps_4.Size = New System.Drawing.Size(60, 17)
        Me._lblSteps_4.TabIndex = 23
        Me._lblSteps_4.Text = " Step 1"
        Me._lblSteps_4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTargetFormat
        '
        Me.lblTargetFormat.BackColor = System.Drawing.SystemColors.Control
        Me.lblTargetFormat.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTargetFormat.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTargetFormat.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTargetFormat.Location = New System.Drawing.Point(20, 96)
        Me.lblTargetFormat.Name = "lblTargetFormat"
        Me.lblTargetFormat.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTargetFormat.Size = New System.Drawing.Size(99, 17)
        Me.lblTargetFormat.TabIndex = 15
        Me.lblTargetFormat.Text = "Select Format "
        Me.lblTargetFormat.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblSourceTable
        '
        Me.lblSourceTable.BackColor = System.Drawing.SystemColors.Control
        Me.lblSourceTable.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSourceTable.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSourceTable.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSourceTable.Location = New System.Drawing.Point(20, 26)
        Me.lblSourceTable.Name = "lblSourceTable"
        Me.lblSourceTable.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSourceTable.Size = New System.Drawing.Size(99, 17)
        Me.lblSourceTable.TabIndex = 9
        Me.lblSourceTable.Text = "Select Source"
        Me.lblSourceTable.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'progressBar
        '
        Me.progressBar.Enabled = False
        Me.progressBar.Location = New System.Drawing.Point(11, 416)
        Me.progressBar.Name = "progressBar"
        Me.progressBar.Size = New System.Drawing.Size(501, 17)
        Me.progressBar.TabIndex = 16
        '
        'cmdExit
        '
        Me.cmdExit.Location = New System.Drawing.Point(437, 448)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(75, 23)
        Me.cmdExit.TabIndex = 7
        Me.cmdExit.Text = "&Exit"
        '
        'ShapeContainer1
        '
        Me.ShapeContainer1.Location = New System.Drawing.Point(0, 13)
        Me.ShapeContainer1.Margin = New System.Windows.Forms.Padding(0)
        Me.ShapeContainer1.Name = "ShapeContainer1"
        Me.ShapeContainer1.Shapes.AddRange(New Microsoft.VisualBasic.PowerPacks.Shape() {Me.LineShape5, Me.LineShape4, Me.LineShape3, Me.LineShape2, Me.LineShape1})
        Me.ShapeContainer1.Size = New System.Drawing.Size(501, 380)
        Me.ShapeContainer1.TabIndex = 31
        Me.ShapeContainer1.TabStop = False
        '
        'LineShape1
        '
        Me.LineShape1.Name = "LineShape1"
        Me.LineShape1.X1 = 20
        Me.LineShape1.X2 = 482
        Me.LineShape1.Y1 = 104
        Me.LineShape1.Y2 = 104
        '
        'LineShape2
        '
        Me.LineShape2.Name = "LineShape2"
        Me.LineShape2.X1 = 18
        Me.LineShape2.X2 = 480
        Me.LineShape2.Y1 = 33
        Me.LineShape2.Y2 = 33
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(20, 174)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(99, 17)
        Me.Label1.TabIndex = 32
        Me.Label1.Text = "Select Target"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LineShape3
        '
        Me.LineShape3.Name = "LineShape3"
        Me.LineShape3.X1 = 18
        Me.LineShape3.X2 = 480
        Me.LineShape3.Y1 = 180
        Me.LineShape3.Y2 = 180
        '
        'LineShape4
        '
        Me.LineShape4.Name = "LineShape4"
        Me.LineShape4.X1 = 20
        Me.LineShape4.X2 = 482
        Me.LineShape4.Y1 = 257
        Me.LineShape4.Y2 = 257
        '
        'LineShape5
        '
        Me.LineShape5.Name = "LineShape5"
        Me.LineShape5.X1 = 18
        Me.LineShape5.X2 = 480
        Me.LineShape5.Y1 = 330
        Me.LineShape5.Y2 = 330
        '
        'ExportForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(524, 484)
        Me.Controls.Add(Me.progressBar)
        Me.Controls.Add(Me.FraExportInfo)
        Me.Controls.Add(Me.cmdExit)
        Me.Controls.Add(Me._lblSteps_4)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.HelpButton = True
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(284, 163)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ExportForm"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Data Export"
        Me.FraExportInfo.ResumeLayout(False)
        Me.FraExportInfo.PerformLayout()
        CType(Me.lblSteps, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents lblStep5 As System.Windows.Forms.Label
	Friend WithEvents cbHeaders As System.Windows.Forms.CheckBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblTargetFile_Text As System.Windows.Forms.TextBox
    Public WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ShapeContainer1 As Microsoft.VisualBasic.PowerPacks.ShapeContainer
    Friend WithEvents LineShape5 As Microsoft.VisualBasic.PowerPacks.LineShape
    Friend WithEvents LineShape4 As Microsoft.VisualBasic.PowerPacks.LineShape
    Friend WithEvents LineShape3 As Microsoft.VisualBasic.PowerPacks.LineShape
    Friend WithEvents LineShape2 As Microsoft.VisualBasic.PowerPacks.LineShape
    Friend WithEvents LineShape1 As Microsoft.VisualBasic.PowerPacks.LineShape
#End Region 
End Class
