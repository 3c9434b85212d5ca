<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Friend Class ImportActivityForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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

    Public WithEvents lblStep5 As System.Windows.Forms.Label
    Public WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents ProgressBar As System.Windows.Forms.ProgressBar
    Public WithEvents lblCounter As System.Windows.Forms.Label
    Public WithEvents cmdImport As System.Windows.Forms.Button
    Public WithEvents cmdExit As System.Windows.Forms.Button
    Friend WithEvents lblCount As System.Windows.Forms.Label
    Public WithEvents cmdSelectFields As System.Windows.Forms.Button
    Public WithEvents cmdSelectSource As System.Windows.Forms.Button
    Public WithEvents dlgImportOpen As System.Windows.Forms.OpenFileDialog
    Public WithEvents FraImportInfo As System.Windows.Forms.GroupBox
    Public WithEvents cboSourceFormat As System.Windows.Forms.ComboBox
    Public WithEvents lblSourceFile_Text As System.Windows.Forms.Label
    Public WithEvents lblSourceFormat As System.Windows.Forms.Label
    Public WithEvents lblSourceFile As System.Windows.Forms.Label
    Friend WithEvents ShapeContainer1 As Microsoft.VisualBasic.PowerPacks.ShapeContainer
    Friend WithEvents LineShape4 As Microsoft.VisualBasic.PowerPacks.LineShape
    Friend WithEvents LineShape3 As Microsoft.VisualBasic.PowerPacks.LineShape
    Friend WithEvents LineShape1 As Microsoft.VisualBasic.PowerPacks.LineShape
    Friend WithEvents LineShape2 As Microsoft.VisualBasic.PowerPacks.LineShape
    Public WithEvents lblSteps As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
    Public WithEvents lblFieldMatchFile As System.Windows.Forms.Label
    Friend WithEvents gbType As System.Windows.Forms.GroupBox
    Friend WithEvents rbSO As System.Windows.Forms.RadioButton
    Friend WithEvents rbActivity As System.Windows.Forms.RadioButton
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.lblStep5 = New System.Windows.Forms.Label
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Label1 = New System.Windows.Forms.Label
        Me.ProgressBar = New System.Windows.Forms.ProgressBar
        Me.lblCounter = New System.Windows.Forms.Label
        Me.cmdImport = New System.Windows.Forms.Button
        Me.cmdExit = New System.Windows.Forms.Button
        Me.lblCount = New System.Windows.Forms.Label
        Me.cmdSelectFields = New System.Windows.Forms.Button
        Me.cmdSelectSource = New System.Windows.Forms.Button
        Me.dlgImportOpen = New System.Windows.Forms.OpenFileDialog
        Me.FraImportInfo = New System.Windows.Forms.GroupBox
        Me.gbType = New System.Windows.Forms.GroupBox
        Me.rbSO = New System.Windows.Forms.RadioButton
        Me.rbActivity = New System.Windows.Forms.RadioButton
        Me.lblFieldMatchFile = New System.Windows.Forms.Label
        Me.cboSourceFormat = New System.Windows.Forms.ComboBox
        Me.lblSourceFile_Text = New System.Windows.Forms.Label
        Me.lblSourceFormat = New System.Windows.Forms.Label
        Me.lblSourceFile = New System.Windows.Forms.Label
        Me.ShapeContainer1 = New Microsoft.VisualBasic.PowerPacks.ShapeContainer
        Me.LineShape4 = New Microsoft.VisualBasic.PowerPacks.LineShape
        Me.LineShape3 = New Microsoft.VisualBasic.PowerPacks.LineShape
        Me.LineShape1 = New Microsoft.VisualBasic.PowerPacks.LineShape
        Me.LineShape2 = New Microsoft.VisualBasic.PowerPacks.LineShape
        Me.lblSteps = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
        Me.FraImportInfo.SuspendLayout()
        Me.gbType.SuspendLayout()
        CType(Me.lblSteps, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblStep5
        '
        Me.lblStep5.BackColor = System.Drawing.SystemColors.Control
        Me.lblStep5.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblStep5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStep5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblStep5.Location = New System.Drawing.Point(20, 267)
        Me.lblStep5.Name = "lblStep5"
        Me.lblStep5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblStep5.Size = New System.Drawing.Size(99, 17)
        Me.lblStep5.TabIndex = 34
        Me.lblStep5.Text = "Start Import"
        Me.lblStep5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(17, 196)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(99, 17)
        Me.Label1.TabIndex = 33
        Me.Label1.Text = "Select Fields"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ProgressBar
        '
        Me.ProgressBar.Enabled = False
        Me.ProgressBar.Location = New System.Drawing.Point(13, 368)
        Me.ProgressBar.Name = "ProgressBar"
        Me.ProgressBar.Size = New System.Drawing.Size(501, 17)
        Me.ProgressBar.TabIndex = 15
        '
        'lblCounter
        '
        Me.lblCounter.BackColor = System.Drawing.SystemColors.Control
        Me.lblCounter.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCounter.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCounter.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCounter.Location = New System.Drawing.Point(16, 347)
        Me.lblCounter.Name = "lblCounter"
        Me.lblCounter.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCounter.Size = New System.Drawing.Size(135, 17)
        Me.lblCounter.TabIndex = 16
        Me.lblCounter.Text = "Currently Importing Record:"
        '
        'cmdImport
        '
        Me.cmdImport.Location = New System.Drawing.Point(20, 300)
        Me.cmdImport.Name = "cmdImport"
        Me.cmdImport.Size = New System.Drawing.Size(75, 23)
        Me.cmdImport.TabIndex = 3
        Me.cmdImport.Text = "Import"
        '
        'cmdExit
        '
        Me.cmdExit.Location = New System.Drawing.Point(439, 391)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(75, 23)
        Me.cmdExit.TabIndex = 13
        Me.cmdExit.Text = "&Exit"
        '
        'lblCount
        '
        Me.lblCount.AutoSize = True
        Me.lblCount.Location = New System.Drawing.Point(155, 347)
        Me.lblCount.Name = "lblCount"
        Me.lblCount.Size = New System.Drawing.Size(13, 13)
        Me.lblCount.TabIndex = 17
        Me.lblCount.Text = "0"
        '
        'cmdSelectFields
        '
        Me.cmdSelectFields.Enabled = False
        Me.cmdSelectFields.Location = New System.Drawing.Point(17, 231)
        Me.cmdSelectFields.Name = "cmdSelectFields"
        Me.cmdSelectFields.Size = New System.Drawing.Size(75, 23)
        Me.cmdSelectFields.TabIndex = 2
        Me.cmdSelectFields.Text = "Fields"
        '
        'cmdSelectSource
        '
        Me.cmdSelectSource.Location = New System.Drawing.Point(18, 129)
        Me.cmdSelectSource.Name = "cmdSelectSource"
        Me.cmdSelectSource.Size = New System.Drawing.Size(75, 23)
        Me.cmdSelectSource.TabIndex = 1
        Me.cmdSelectSource.Text = "Browse..."
        '
        'FraImportInfo
        '
        Me.FraImportInfo.BackColor = System.Drawing.SystemColors.Control
        Me.FraImportInfo.Controls.Add(Me.gbType)
        Me.FraImportInfo.Controls.Add(Me.lblFieldMatchFile)
        Me.FraImportInfo.Controls.Add(Me.lblStep5)
        Me.FraImportInfo.Controls.Add(Me.Label1)
        Me.FraImportInfo.Controls.Add(Me.cmdImport)
        Me.FraImportInfo.Controls.Add(Me.cmdSelectFields)
        Me.FraImportInfo.Controls.Add(Me.cmdSelectSource)
        Me.FraImportInfo.Controls.Add(Me.cboSourceFormat)
        Me.FraImportInfo.Controls.Add(Me.lblSourceFile_Text)
        Me.FraImportInfo.Controls.Add(Me.lblSourceFormat)
        Me.FraImportInfo.Controls.Add(Me.lblSourceFile)
        Me.FraImportInfo.Controls.Add(Me.ShapeContainer1)
        Me.FraImportInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FraImportInfo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FraImportInfo.Location = New System.Drawing.Point(13, 9)
        Me.FraImportInfo.Name = "FraImportInfo"
        Me.FraImportInfo.Padding = New System.Windows.Forms.Padding(0)
        Me.FraImportInfo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FraImportInfo.Size = New System.Drawing.Size(501, 335)
        Me.FraImportInfo.TabIndex = 14
        Me.FraImportInfo.TabStop = False
        Me.FraImportInfo.Text = " Import Specifications "
        '
        'gbType
        '
        Me.gbType.Controls.Add(Me.rbSO)
        Me.gbType.Controls.Add(Me.rbActivity)
        Me.gbType.Location = New System.Drawing.Point(98, 155)
        Me.gbType.Name = "gbType"
        Me.gbType.Size = New System.Drawing.Size(254, 38)
        Me.gbType.TabIndex = 36
        Me.gbType.TabStop = False
        Me.gbType.Text = "Record Type"
        '
        'rbSO
        '
        Me.rbSO.AutoSize = True
        Me.rbSO.Location = New System.Drawing.Point(117, 16)
        Me.rbSO.Name = "rbSO"
        Me.rbSO.Size = New System.Drawing.Size(90, 17)
        Me.rbSO.TabIndex = 1
        Me.rbSO.TabStop = True
        Me.rbSO.Text = "Service Order"
        Me.rbSO.UseVisualStyleBackColor = True
        '
        'rbActivity
        '
        Me.rbActivity.AutoSize = True
        Me.rbActivity.Location = New System.Drawing.Point(31, 15)
        Me.rbActivity.Name = "rbActivity"
        Me.rbActivity.Size = New System.Drawing.Size(59, 17)
        Me.rbActivity.TabIndex = 0
        Me.rbActivity.TabStop = True
        Me.rbActivity.Text = "Activity"
        Me.rbActivity.UseVisualStyleBackColor = True
        '
        'lblFieldMatchFile
        '
        Me.lblFieldMatchFile.BackColor = System.Drawing.SystemColors.Control
        Me.lblFieldMatchFile.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblFieldMatchFile.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblFieldMatchFile.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFieldMatchFile.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFieldMatchFile.Location = New System.Drawing.Point(98, 231)
        Me.lblFieldMatchFile.Name = "lblFieldMatchFile"
        Me.lblFieldMatchFile.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblFieldMatchFile.Size = New System.Drawing.Size(358, 23)
        Me.lblFieldMatchFile.TabIndex = 35
        Me.lblFieldMatchFile.Text = "XML\ActivityImportMap.txt"
        Me.lblFieldMatchFile.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblFieldMatchFile.Visible = False
        '
        'cboSourceFormat
        '
        Me.cboSourceFormat.BackColor = System.Drawing.SystemColors.Window
        Me.cboSourceFormat.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboSourceFormat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSourceFormat.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboSourceFormat.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboSourceFormat.Location = New System.Drawing.Point(20, 57)
        Me.cboSourceFormat.Name = "cboSourceFormat"
        Me.cboSourceFormat.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboSourceFormat.Size = New System.Drawing.Size(413, 21)
        Me.cboSourceFormat.TabIndex = 0
        '
        'lblSourceFile_Text
        '
        Me.lblSourceFile_Text.BackColor = System.Drawing.SystemColors.Control
        Me.lblSourceFile_Text.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblSourceFile_Text.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSourceFile_Text.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSourceFile_Text.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSourceFile_Text.Location = New System.Drawing.Point(98, 128)
        Me.lblSourceFile_Text.Name = "lblSourceFile_Text"
        Me.lblSourceFile_Text.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSourceFile_Text.Size = New System.Drawing.Size(361, 24)
        Me.lblSourceFile_Text.TabIndex = 10
        '
        'lblSourceFormat
        '
        Me.lblSourceFormat.BackColor = System.Drawing.SystemColors.Control
        Me.lblSourceFormat.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSourceFormat.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSourceFormat.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSourceFormat.Location = New System.Drawing.Point(20, 26)
        Me.lblSourceFormat.Name = "lblSourceFormat"
        Me.lblSourceFormat.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSourceFormat.Size = New System.Drawing.Size(99, 17)
        Me.lblSourceFormat.TabIndex = 8
        Me.lblSourceFormat.Text = "Select Format"
        Me.lblSourceFormat.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblSourceFile
        '
        Me.lblSourceFile.BackColor = System.Drawing.SystemColors.Control
        Me.lblSourceFile.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSourceFile.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSourceFile.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSourceFile.Location = New System.Drawing.Point(20, 96)
        Me.lblSourceFile.Name = "lblSourceFile"
        Me.lblSourceFile.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSourceFile.Size = New System.Drawing.Size(99, 17)
        Me.lblSourceFile.TabIndex = 7
        Me.lblSourceFile.Text = "Select Source"
        Me.lblSourceFile.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ShapeContainer1
        '
        Me.ShapeContainer1.Location = New System.Drawing.Point(0, 13)
        Me.ShapeContainer1.Margin = New System.Windows.Forms.Padding(0)
        Me.ShapeContainer1.Name = "ShapeContainer1"
        Me.ShapeContainer1.Shapes.AddRange(New Microsoft.VisualBasic.PowerPacks.Shape() {Me.LineShape4, Me.LineShape3, Me.LineShape1, Me.LineShape2})
        Me.ShapeContainer1.Size = New System.Drawing.Size(501, 322)
        Me.ShapeContainer1.TabIndex = 11
        Me.ShapeContainer1.TabStop = False
        '
        'LineShape4
        '
        Me.LineShape4.Name = "LineShape4"
        Me.LineShape4.X1 = 17
        Me.LineShape4.X2 = 479
        Me.LineShape4.Y1 = 276
        Me.LineShape4.Y2 = 276
        '
        'LineShape3
        '
        Me.LineShape3.Name = "LineShape3"
        Me.LineShape3.X1 = 13
        Me.LineShape3.X2 = 475
        Me.LineShape3.Y1 = 206
        Me.LineShape3.Y2 = 206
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
        'ImportActivityForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(526, 423)
        Me.Controls.Add(Me.ProgressBar)
        Me.Controls.Add(Me.lblCounter)
        Me.Controls.Add(Me.cmdExit)
        Me.Controls.Add(Me.lblCount)
        Me.Controls.Add(Me.FraImportInfo)
        Me.HelpButton = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ImportActivityForm"
        Me.Text = "Activity  / Service Order Data Import"
        Me.FraImportInfo.ResumeLayout(False)
        Me.gbType.ResumeLayout(False)
        Me.gbType.PerformLayout()
        CType(Me.lblSteps, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
