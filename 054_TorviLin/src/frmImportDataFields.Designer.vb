<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmImportDataFields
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
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.MSFlexGrid1 = New System.Windows.Forms.DataGridView()
        Me.lblLast = New System.Windows.Forms.Label()
        Me.lblCurrent = New System.Windows.Forms.Label()
        Me.lblFirst = New System.Windows.Forms.Label()
        Me.lblScrollThroughSourceRecords = New System.Windows.Forms.Label()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.fraSample2 = New System.Windows.Forms.GroupBox()
        Me.chkFirstRowContainsFieldNames = New System.Windows.Forms.CheckBox()
        Me.HScroll1 = New System.Windows.Forms.HScrollBar()
        Me._picOptions_3 = New System.Windows.Forms.Panel()
        Me.fraSample4 = New System.Windows.Forms.GroupBox()
        Me._picOptions_1 = New System.Windows.Forms.Panel()
        Me.fraSample3 = New System.Windows.Forms.GroupBox()
        Me._picOptions_2 = New System.Windows.Forms.Panel()
        CType(Me.MSFlexGrid1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me._picOptions_3.SuspendLayout()
        Me._picOptions_1.SuspendLayout()
        Me._picOptions_2.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(308, 423)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(81, 25)
        Me.cmdCancel.TabIndex = 29
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = False
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(216, 423)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(81, 25)
        Me.cmdOK.TabIndex = 28
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = False
        '
        'MSFlexGrid1
        '
        Me.MSFlexGrid1.AllowUserToAddRows = False
        Me.MSFlexGrid1.AllowUserToDeleteRows = False
        Me.MSFlexGrid1.AllowUserToResizeRows = False
        Me.MSFlexGrid1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.MSFlexGrid1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.MSFlexGrid1.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.MSFlexGrid1.GridColor = System.Drawing.SystemColors.ButtonFace
        Me.MSFlexGrid1.Location = New System.Drawing.Point(4, 44)
        Me.MSFlexGrid1.MultiSelect = False
        Me.MSFlexGrid1.Name = "MSFlexGrid1"
        Me.MSFlexGrid1.RowHeadersWidth = 10
        Me.MSFlexGrid1.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.MSFlexGrid1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.MSFlexGrid1.ShowEditingIcon = False
        Me.MSFlexGrid1.Size = New System.Drawing.Size(621, 301)
        Me.MSFlexGrid1.TabIndex = 45
        Me.ToolTip1.SetToolTip(Me.MSFlexGrid1, "Select (highlight) a Unique Chemical.")
        '
        'lblLast
        '
        Me.lblLast.BackColor = System.Drawing.SystemColors.Control
        Me.lblLast.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblLast.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLast.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLast.Location = New System.Drawing.Point(524, 375)
        Me.lblLast.Name = "lblLast"
        Me.lblLast.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblLast.Size = New System.Drawing.Size(93, 15)
        Me.lblLast.TabIndex = 27
        Me.lblLast.Text = "Last:"
        Me.lblLast.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblCurrent
        '
        Me.lblCurrent.BackColor = System.Drawing.SystemColors.Control
        Me.lblCurrent.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCurrent.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCurrent.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCurrent.Location = New System.Drawing.Point(422, 375)
        Me.lblCurrent.Name = "lblCurrent"
        Me.lblCurrent.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCurrent.Size = New System.Drawing.Size(93, 15)
        Me.lblCurrent.TabIndex = 25
        Me.lblCurrent.Text = "Current:"
        Me.lblCurrent.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblFirst
        '
        Me.lblFirst.BackColor = System.Drawing.SystemColors.Control
        Me.lblFirst.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblFirst.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFirst.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFirst.Location = New System.Drawing.Point(326, 375)
        Me.lblFirst.Name = "lblFirst"
        Me.lblFirst.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblFirst.Size = New System.Drawing.Size(91, 15)
        Me.lblFirst.TabIndex = 24
        Me.lblFirst.Text = "First: "
        '
        'lblScrollThroughSourceRecords
        '
        Me.lblScrollThroughSourceRecords.BackColor = System.Drawing.SystemColors.Control
        Me.lblScrollThroughSourceRecords.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblScrollThroughSourceRecords.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblScrollThroughSourceRecords.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblScrollThroughSourceRecords.Location = New System.Drawing.Point(328, 353)
        Me.lblScrollThroughSourceRecords.Name = "lblScrollThroughSourceRecords"
        Me.lblScrollThroughSourceRecords.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblScrollThroughSourceRecords.Size = New System.Drawing.Size(289, 17)
        Me.lblScrollThroughSourceRecords.TabIndex = 23
        Me.lblScrollThroughSourceRecords.Text = "Scroll Through Source Records"
        Me.lblScrollThroughSourceRecords.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblTitle
        '
        Me.lblTitle.BackColor = System.Drawing.SystemColors.Control
        Me.lblTitle.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTitle.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTitle.Location = New System.Drawing.Point(8, 10)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTitle.Size = New System.Drawing.Size(617, 23)
        Me.lblTitle.TabIndex = 21
        Me.lblTitle.Text = "Select && Match Fields to Import"
        Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'fraSample2
        '
        Me.fraSample2.BackColor = System.Drawing.SystemColors.Control
        Me.fraSample2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraSample2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraSample2.Location = New System.Drawing.Point(43, 20)
        Me.fraSample2.Name = "fraSample2"
        Me.fraSample2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraSample2.Size = New System.Drawing.Size(137, 119)
        Me.fraSample2.TabIndex = 3
        Me.fraSample2.TabStop = False
        Me.fraSample2.Text = "Sample 2"
        '
        'chkFirstRowContainsFieldNames
        '
        Me.chkFirstRowContainsFieldNames.BackColor = System.Drawing.SystemColors.Control
        Me.chkFirstRowContainsFieldNames.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkFirstRowContainsFieldNames.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkFirstRowContainsFieldNames.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkFirstRowContainsFieldNames.Location = New System.Drawing.Point(16, 377)
        Me.chkFirstRowContainsFieldNames.Name = "chkFirstRowContainsFieldNames"
        Me.chkFirstRowContainsFieldNames.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkFirstRowContainsFieldNames.Size = New System.Drawing.Size(295, 27)
        Me.chkFirstRowContainsFieldNames.TabIndex = 26
        Me.chkFirstRowContainsFieldNames.Text = "Do NOT Import the First Row of the ASCII Source file, Since it Contains Field Name" & _
    "s"
        Me.chkFirstRowContainsFieldNames.UseVisualStyleBackColor = False
        '
        'HScroll1
        '
        Me.HScroll1.Cursor = System.Windows.Forms.Cursors.Default
        Me.HScroll1.LargeChange = 1
        Me.HScroll1.Location = New System.Drawing.Point(326, 393)
        Me.HScroll1.Maximum = 32767
        Me.HScroll1.Name = "HScroll1"
        Me.HScroll1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HScroll1.Size = New System.Drawing.Size(293, 21)
        Me.HScroll1.TabIndex = 22
        '
        '_picOptions_3
        '
        Me._picOptions_3.BackColor = System.Drawing.SystemColors.Control
        Me._picOptions_3.Controls.Add(Me.fraSample4)
        Me._picOptions_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._picOptions_3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._picOptions_3.ForeColor = System.Drawing.SystemColors.ControlText
        Me._picOptions_3.Location = New System.Drawing.Point(-1325, 7)
        Me._picOptions_3.Name = "_picOptions_3"
        Me._picOptions_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._picOptions_3.Size = New System.Drawing.Size(379, 252)
        Me._picOptions_3.TabIndex = 20
        '
        'fraSample4
        '
        Me.fraSample4.BackColor = System.Drawing.SystemColors.Control
        Me.fraSample4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraSample4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraSample4.Location = New System.Drawing.Point(140, 56)
        Me.fraSample4.Name = "fraSample4"
        Me.fraSample4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraSample4.Size = New System.Drawing.Size(137, 119)
        Me.fraSample4.TabIndex = 5
        Me.fraSample4.TabStop = False
        Me.fraSample4.Text = "Sample 4"
        '
        '_picOptions_1
        '
        Me._picOptions_1.BackColor = System.Drawing.SystemColors.Control
        Me._picOptions_1.Controls.Add(Me.fraSample2)
        Me._picOptions_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._picOptions_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._picOptions_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._picOptions_1.Location = New System.Drawing.Point(-1325, 7)
        Me._picOptions_1.Name = "_picOptions_1"
        Me._picOptions_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._picOptions_1.Size = New System.Drawing.Size(379, 252)
        Me._picOptions_1.TabIndex = 18
        '
        'fraSample3
        '
        Me.fraSample3.BackColor = System.Drawing.SystemColors.Control
        Me.fraSample3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraSample3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraSample3.Location = New System.Drawing.Point(103, 45)
        Me.fraSample3.Name = "fraSample3"
        Me.fraSample3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraSample3.Size = New System.Drawing.Size(137, 119)
        Me.fraSample3.TabIndex = 4
        Me.fraSample3.TabStop = False
        Me.fraSample3.Text = "Sample 3"
        '
        '_picOptions_2
        '
        Me._picOptions_2.BackColor = System.Drawing.SystemColors.Control
        Me._picOptions_2.Controls.Add(Me.fraSample3)
        Me._picOptions_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._picOptions_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._picOptions_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me._picOptions_2.Location = New System.Drawing.Point(-1325, 7)
        Me._picOptions_2.Name = "_picOptions_2"
        Me._picOptions_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._picOptions_2.Size = New System.Drawing.Size(379, 252)
        Me._picOptions_2.TabIndex = 19
        '
        'frmImportDataFields
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(632, 454)
        Me.ControlBox = False
        Me.Controls.Add(Me.MSFlexGrid1)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.lblLast)
        Me.Controls.Add(Me.lblCurrent)
        Me.Controls.Add(Me.lblFirst)
        Me.Controls.Add(Me.lblScrollThroughSourceRecords)
        Me.Controls.Add(Me.lblTitle)
        Me.Controls.Add(Me.chkFirstRowContainsFieldNames)
        Me.Controls.Add(Me.HScroll1)
        Me.Controls.Add(Me._picOptions_3)
        Me.Controls.Add(Me._picOptions_1)
        Me.Controls.Add(Me._picOptions_2)
        Me.Name = "frmImportDataFields"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Select & Match Fields to Import"
        CType(Me.MSFlexGrid1, System.ComponentModel.ISupportInitialize).EndInit()
        Me._picOptions_3.ResumeLayout(False)
        Me._picOptions_1.ResumeLayout(False)
        Me._picOptions_2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents cmdCancel As System.Windows.Forms.Button
    Public WithEvents cmdOK As System.Windows.Forms.Button
    Public WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents lblLast As System.Windows.Forms.Label
    Public WithEvents lblCurrent As System.Windows.Forms.Label
    Public WithEvents lblFirst As System.Windows.Forms.Label
    Public WithEvents lblScrollThroughSourceRecords As System.Windows.Forms.Label
    Public WithEvents lblTitle As System.Windows.Forms.Label
    Public WithEvents fraSample2 As System.Windows.Forms.GroupBox
    Public WithEvents chkFirstRowContainsFieldNames As System.Windows.Forms.CheckBox
    Public WithEvents HScroll1 As System.Windows.Forms.HScrollBar
    Public WithEvents _picOptions_3 As System.Windows.Forms.Panel
    Public WithEvents fraSample4 As System.Windows.Forms.GroupBox
    Public WithEvents _picOptions_1 As System.Windows.Forms.Panel
    Public WithEvents fraSample3 As System.Windows.Forms.GroupBox
    Public WithEvents _picOptions_2 As System.Windows.Forms.Panel
    Friend WithEvents MSFlexGrid1 As System.Windows.Forms.DataGridView
End Class
