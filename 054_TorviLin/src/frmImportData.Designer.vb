<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmImportData
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Me.FraImportInfo = New System.Windows.Forms.GroupBox()
		Me.prgImport = New System.Windows.Forms.ProgressBar()
		Me.cboSourceFormat = New System.Windows.Forms.ComboBox()
		Me.lblCounter = New System.Windows.Forms.Label()
		Me.lblSourceFile_Text = New System.Windows.Forms.Label()
		Me.lblSourceFormat = New System.Windows.Forms.Label()
		Me.lblSourceFile = New System.Windows.Forms.Label()
		Me._lblSteps_2 = New System.Windows.Forms.Label()
		Me._lblSteps_1 = New System.Windows.Forms.Label()
		Me._lblSteps_0 = New System.Windows.Forms.Label()
		Me.lblTitle = New System.Windows.Forms.Label()
		Me.dlgImportOpen = New System.Windows.Forms.OpenFileDialog()
		Me.cmdSelectFields = New System.Windows.Forms.Button()
		Me.cmdExit = New System.Windows.Forms.Button()
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.cmdSelectSource = New System.Windows.Forms.Button()
		Me.cmdHelp = New System.Windows.Forms.Button()
		Me.cmdImport = New System.Windows.Forms.Button()
		Me.FraImportInfo.SuspendLayout()
		Me.SuspendLayout()
		'
		'FraImportInfo
		'
		Me.FraImportInfo.BackColor = System.Drawing.SystemColors.Control
		Me.FraImportInfo.Controls.Add(Me.prgImport)
		Me.FraImportInfo.Controls.Add(Me.cboSourceFormat)
		Me.FraImportInfo.Controls.Add(Me.lblCounter)
		Me.FraImportInfo.Controls.Add(Me.lblSourceFile_Text)
		Me.FraImportInfo.Controls.Add(Me.lblSourceFormat)
		Me.FraImportInfo.Controls.Add(Me.lblSourceFile)
		Me.FraImportInfo.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FraImportInfo.ForeColor = System.Drawing.SystemColors.ControlText
		Me.FraImportInfo.Location = New System.Drawing.Point(6, 29)
		Me.FraImportInfo.Name = "FraImportInfo"
		Me.FraImportInfo.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.FraImportInfo.Size = New System.Drawing.Size(533, 124)
		Me.FraImportInfo.TabIndex = 22
		Me.FraImportInfo.TabStop = False
		Me.FraImportInfo.Text = " Import Specifications "
		'
		'prgImport
		'
		Me.prgImport.Enabled = False
		Me.prgImport.Location = New System.Drawing.Point(4, 100)
		Me.prgImport.Name = "prgImport"
		Me.prgImport.Size = New System.Drawing.Size(525, 17)
		Me.prgImport.TabIndex = 9
		Me.prgImport.Visible = False
		'
		'cboSourceFormat
		'
		Me.cboSourceFormat.BackColor = System.Drawing.SystemColors.Window
		Me.cboSourceFormat.Cursor = System.Windows.Forms.Cursors.Default
		Me.cboSourceFormat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboSourceFormat.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cboSourceFormat.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboSourceFormat.Location = New System.Drawing.Point(112, 28)
		Me.cboSourceFormat.Name = "cboSourceFormat"
		Me.cboSourceFormat.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cboSourceFormat.Size = New System.Drawing.Size(413, 22)
		Me.cboSourceFormat.TabIndex = 0
		'
		'lblCounter
		'
		Me.lblCounter.BackColor = System.Drawing.SystemColors.Control
		Me.lblCounter.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblCounter.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblCounter.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblCounter.Location = New System.Drawing.Point(136, 76)
		Me.lblCounter.Name = "lblCounter"
		Me.lblCounter.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblCounter.Size = New System.Drawing.Size(261, 17)
		Me.lblCounter.TabIndex = 11
		Me.lblCounter.Text = "Currently Importing Record:"
		Me.lblCounter.TextAlign = System.Drawing.ContentAlignment.TopCenter
		Me.lblCounter.Visible = False
		'
		'lblSourceFile_Text
		'
		Me.lblSourceFile_Text.BackColor = System.Drawing.SystemColors.Control
		Me.lblSourceFile_Text.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblSourceFile_Text.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblSourceFile_Text.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblSourceFile_Text.Location = New System.Drawing.Point(112, 56)
		Me.lblSourceFile_Text.Name = "lblSourceFile_Text"
		Me.lblSourceFile_Text.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblSourceFile_Text.Size = New System.Drawing.Size(413, 20)
		Me.lblSourceFile_Text.TabIndex = 10
		'
		'lblSourceFormat
		'
		Me.lblSourceFormat.BackColor = System.Drawing.SystemColors.Control
		Me.lblSourceFormat.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblSourceFormat.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblSourceFormat.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblSourceFormat.Location = New System.Drawing.Point(4, 31)
		Me.lblSourceFormat.Name = "lblSourceFormat"
		Me.lblSourceFormat.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblSourceFormat.Size = New System.Drawing.Size(109, 17)
		Me.lblSourceFormat.TabIndex = 8
		Me.lblSourceFormat.Text = "Source Format: "
		Me.lblSourceFormat.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'lblSourceFile
		'
		Me.lblSourceFile.BackColor = System.Drawing.SystemColors.Control
		Me.lblSourceFile.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblSourceFile.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblSourceFile.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblSourceFile.Location = New System.Drawing.Point(4, 56)
		Me.lblSourceFile.Name = "lblSourceFile"
		Me.lblSourceFile.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblSourceFile.Size = New System.Drawing.Size(109, 20)
		Me.lblSourceFile.TabIndex = 7
		Me.lblSourceFile.Text = "Source File: "
		Me.lblSourceFile.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'_lblSteps_2
		'
		Me._lblSteps_2.AutoSize = True
		Me._lblSteps_2.BackColor = System.Drawing.SystemColors.Control
		Me._lblSteps_2.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblSteps_2.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblSteps_2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
		Me._lblSteps_2.Location = New System.Drawing.Point(273, 157)
		Me._lblSteps_2.Name = "_lblSteps_2"
		Me._lblSteps_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblSteps_2.Size = New System.Drawing.Size(48, 16)
		Me._lblSteps_2.TabIndex = 26
		Me._lblSteps_2.Text = "Step 3"
		Me._lblSteps_2.TextAlign = System.Drawing.ContentAlignment.TopCenter
		'
		'_lblSteps_1
		'
		Me._lblSteps_1.AutoSize = True
		Me._lblSteps_1.BackColor = System.Drawing.SystemColors.Control
		Me._lblSteps_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblSteps_1.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblSteps_1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
		Me._lblSteps_1.Location = New System.Drawing.Point(145, 157)
		Me._lblSteps_1.Name = "_lblSteps_1"
		Me._lblSteps_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblSteps_1.Size = New System.Drawing.Size(48, 16)
		Me._lblSteps_1.TabIndex = 25
		Me._lblSteps_1.Text = "Step 2"
		Me._lblSteps_1.TextAlign = System.Drawing.ContentAlignment.TopCenter
		'
		'_lblSteps_0
		'
		Me._lblSteps_0.AutoSize = True
		Me._lblSteps_0.BackColor = System.Drawing.SystemColors.Control
		Me._lblSteps_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblSteps_0.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblSteps_0.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
		Me._lblSteps_0.Location = New System.Drawing.Point(18, 157)
		Me._lblSteps_0.Name = "_lblSteps_0"
		Me._lblSteps_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblSteps_0.Size = New System.Drawing.Size(48, 16)
		Me._lblSteps_0.TabIndex = 24
		Me._lblSteps_0.Text = "Step 1"
		Me._lblSteps_0.TextAlign = System.Drawing.ContentAlignment.TopCenter
		'
		'lblTitle
		'
		Me.lblTitle.BackColor = System.Drawing.SystemColors.Control
		Me.lblTitle.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblTitle.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblTitle.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblTitle.Location = New System.Drawing.Point(2, 6)
		Me.lblTitle.Name = "lblTitle"
		Me.lblTitle.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblTitle.Size = New System.Drawing.Size(539, 21)
		Me.lblTitle.TabIndex = 23
		Me.lblTitle.Text = "Data Import"
		Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.TopCenter
		'
		'cmdSelectFields
		'
		Me.cmdSelectFields.BackColor = System.Drawing.SystemColors.Control
		Me.cmdSelectFields.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdSelectFields.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdSelectFields.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdSelectFields.Location = New System.Drawing.Point(134, 176)
		Me.cmdSelectFields.Name = "cmdSelectFields"
		Me.cmdSelectFields.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdSelectFields.Size = New System.Drawing.Size(107, 25)
		Me.cmdSelectFields.TabIndex = 18
		Me.cmdSelectFields.Text = "Select &Fields"
		Me.ToolTip1.SetToolTip(Me.cmdSelectFields, "Select the fields to be Imported")
		Me.cmdSelectFields.UseVisualStyleBackColor = False
		'
		'cmdExit
		'
		Me.cmdExit.BackColor = System.Drawing.SystemColors.Control
		Me.cmdExit.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdExit.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.cmdExit.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdExit.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdExit.Location = New System.Drawing.Point(486, 176)
		Me.cmdExit.Name = "cmdExit"
		Me.cmdExit.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdExit.Size = New System.Drawing.Size(54, 25)
		Me.cmdExit.TabIndex = 21
		Me.cmdExit.Text = "Exit"
		Me.ToolTip1.SetToolTip(Me.cmdExit, "Exit the Import module")
		Me.cmdExit.UseVisualStyleBackColor = False
		'
		'cmdSelectSource
		'
		Me.cmdSelectSource.BackColor = System.Drawing.SystemColors.Control
		Me.cmdSelectSource.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdSelectSource.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdSelectSource.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdSelectSource.Location = New System.Drawing.Point(6, 176)
		Me.cmdSelectSource.Name = "cmdSelectSource"
		Me.cmdSelectSource.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdSelectSource.Size = New System.Drawing.Size(107, 25)
		Me.cmdSelectSource.TabIndex = 17
		Me.cmdSelectSource.Text = "&Select Source"
		Me.ToolTip1.SetToolTip(Me.cmdSelectSource, "Select the Source File to Import from")
		Me.cmdSelectSource.UseVisualStyleBackColor = False
		'
		'cmdHelp
		'
		Me.cmdHelp.BackColor = System.Drawing.SystemColors.Control
		Me.cmdHelp.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdHelp.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdHelp.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdHelp.Location = New System.Drawing.Point(389, 176)
		Me.cmdHelp.Name = "cmdHelp"
		Me.cmdHelp.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdHelp.Size = New System.Drawing.Size(54, 25)
		Me.cmdHelp.TabIndex = 20
		Me.cmdHelp.Text = "&Help"
		Me.ToolTip1.SetToolTip(Me.cmdHelp, "Help on using the Import module")
		Me.cmdHelp.UseVisualStyleBackColor = False
		'
		'cmdImport
		'
		Me.cmdImport.BackColor = System.Drawing.SystemColors.Control
		Me.cmdImport.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdImport.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdImport.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdImport.Location = New System.Drawing.Point(261, 176)
		Me.cmdImport.Name = "cmdImport"
		Me.cmdImport.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdImport.Size = New System.Drawing.Size(107, 25)
		Me.cmdImport.TabIndex = 19
		Me.cmdImport.Text = "&Import Records"
		Me.ToolTip1.SetToolTip(Me.cmdImport, "Import the Records from the Source file into Results")
		Me.cmdImport.UseVisualStyleBackColor = False
		'
		'frmImportData
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.CancelButton = Me.cmdExit
		Me.ClientSize = New System.Drawing.Size(548, 212)
		Me.ControlBox = False
		Me.Controls.Add(Me.FraImportInfo)
		Me.Controls.Add(Me._lblSteps_2)
		Me.Controls.Add(Me._lblSteps_1)
		Me.Controls.Add(Me._lblSteps_0)
		Me.Controls.Add(Me.lblTitle)
		Me.Controls.Add(Me.cmdSelectFields)
		Me.Controls.Add(Me.cmdExit)
		Me.Controls.Add(Me.cmdSelectSource)
		Me.Controls.Add(Me.cmdHelp)
		Me.Controls.Add(Me.cmdImport)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Name = "frmImportData"
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "Data Import"
		Me.FraImportInfo.ResumeLayout(False)
		Me.ResumeLayout(False)
		Me.PerformLayout

	End Sub
	Public WithEvents FraImportInfo As System.Windows.Forms.GroupBox
    Public WithEvents prgImport As System.Windows.Forms.ProgressBar
    Public WithEvents cboSourceFormat As System.Windows.Forms.ComboBox
    Public WithEvents lblCounter As System.Windows.Forms.Label
    Public WithEvents lblSourceFile_Text As System.Windows.Forms.Label
    Public WithEvents lblSourceFormat As System.Windows.Forms.Label
    Public WithEvents lblSourceFile As System.Windows.Forms.Label
    Public WithEvents _lblSteps_2 As System.Windows.Forms.Label
    Public WithEvents _lblSteps_1 As System.Windows.Forms.Label
    Public WithEvents _lblSteps_0 As System.Windows.Forms.Label
    Public WithEvents lblTitle As System.Windows.Forms.Label
    Public WithEvents dlgImportOpen As System.Windows.Forms.OpenFileDialog
    Public WithEvents cmdSelectFields As System.Windows.Forms.Button
    Public WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents cmdExit As System.Windows.Forms.Button
    Public WithEvents cmdSelectSource As System.Windows.Forms.Button
    Public WithEvents cmdHelp As System.Windows.Forms.Button
    Public WithEvents cmdImport As System.Windows.Forms.Button
End Class
