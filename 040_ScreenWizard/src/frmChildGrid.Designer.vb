<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmChildGrid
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmChildGrid))
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtGridName = New VBP_Controls.ctlTextBox
        Me.cmdOK = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.pnlDBFGrid = New System.Windows.Forms.Panel
        Me.lstChildFields = New System.Windows.Forms.ListBox
        Me.lstParentFields = New System.Windows.Forms.ListBox
        Me.cboChildTables = New VBP_Controls.ctlComboBox
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.cmdEditCombo = New System.Windows.Forms.Button
        Me.Label7 = New System.Windows.Forms.Label
        Me.cmdMoveDown = New System.Windows.Forms.Button
        Me.cmdMoveUp = New System.Windows.Forms.Button
        Me.lstGridFields = New System.Windows.Forms.ListBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Label8 = New System.Windows.Forms.Label
        Me.lstChildLink = New System.Windows.Forms.ListBox
        Me.lstParentLink = New System.Windows.Forms.ListBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.pnlUDFGrid = New System.Windows.Forms.Panel
        Me.cmdDeleteUDFColumn = New System.Windows.Forms.Button
        Me.cmdEditUDFColumn = New System.Windows.Forms.Button
        Me.cmdAddUDFColumn = New System.Windows.Forms.Button
        Me.lstUDFGridFields = New System.Windows.Forms.ListBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.pnlDBFGrid.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.pnlUDFGrid.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(10, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(76, 17)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Grid Name"
        '
        'txtGridName
        '
        Me.txtGridName.Alignment = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtGridName.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtGridName.CaseStyle = VBP_Controls.ctlTextBox.CaseStyleType.MixedCase
        Me.txtGridName.CharacterTable = ""
        Me.txtGridName.FillChar = "_"
        Me.txtGridName.FocusSelect = False
        Me.txtGridName.Location = New System.Drawing.Point(92, 9)
        Me.txtGridName.Mask = ""
        Me.txtGridName.MaskChars = Nothing
        Me.txtGridName.MaxCharacters = 0
        Me.txtGridName.MaxLength = 0
        Me.txtGridName.MultiLine = False
        Me.txtGridName.Name = "txtGridName"
        Me.txtGridName.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtGridName.SelLength = 0
        Me.txtGridName.SelStart = 0
        Me.txtGridName.SelText = ""
        Me.txtGridName.Size = New System.Drawing.Size(209, 20)
        Me.txtGridName.TabIndex = 0
        Me.txtGridName.TextColor = System.Drawing.SystemColors.WindowText
        Me.txtGridName.TextLength = 0
        Me.txtGridName.TextRaw = ""
        Me.txtGridName.ToolTip = ""
        Me.txtGridName.UseFillChar = False
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(255, 310)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(80, 23)
        Me.cmdOK.TabIndex = 10
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(341, 309)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(80, 23)
        Me.cmdCancel.TabIndex = 11
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'pnlDBFGrid
        '
        Me.pnlDBFGrid.Controls.Add(Me.lstChildFields)
        Me.pnlDBFGrid.Controls.Add(Me.lstParentFields)
        Me.pnlDBFGrid.Controls.Add(Me.cboChildTables)
        Me.pnlDBFGrid.Controls.Add(Me.Panel2)
        Me.pnlDBFGrid.Controls.Add(Me.Panel1)
        Me.pnlDBFGrid.Controls.Add(Me.Label3)
        Me.pnlDBFGrid.Controls.Add(Me.Label2)
        Me.pnlDBFGrid.Location = New System.Drawing.Point(2, 35)
        Me.pnlDBFGrid.Name = "pnlDBFGrid"
        Me.pnlDBFGrid.Size = New System.Drawing.Size(663, 270)
        Me.pnlDBFGrid.TabIndex = 12
        '
        'lstChildFields
        '
        Me.lstChildFields.AllowDrop = True
        Me.lstChildFields.FormattingEnabled = True
        Me.lstChildFields.Location = New System.Drawing.Point(347, 33)
        Me.lstChildFields.Name = "lstChildFields"
        Me.lstChildFields.Size = New System.Drawing.Size(173, 69)
        Me.lstChildFields.TabIndex = 10
        '
        'lstParentFields
        '
        Me.lstParentFields.AllowDrop = True
        Me.lstParentFields.FormattingEnabled = True
        Me.lstParentFields.Location = New System.Drawing.Point(9, 33)
        Me.lstParentFields.Name = "lstParentFields"
        Me.lstParentFields.Size = New System.Drawing.Size(173, 69)
        Me.lstParentFields.TabIndex = 5
        '
        'cboChildTables
        '
        Me.cboChildTables.AutoSearch = VBP_Controls.clsControls.AutoSearchType.Start
        Me.cboChildTables.BackColorDDSel = System.Drawing.Color.Empty
        Me.cboChildTables.BackColorFixed = System.Drawing.Color.Empty
        Me.cboChildTables.BackColorSel = System.Drawing.Color.Empty
        Me.cboChildTables.BranchCol = 0
        Me.cboChildTables.ColAlign = New Object() {VBP_Controls.ctlComboBox.ColAlignType.AlignLeftCenter}
        Me.cboChildTables.ColDelim = ""
        Me.cboChildTables.Cols = 1
        Me.cboChildTables.ColWidths = Nothing
        Me.cboChildTables.DataSource = resources.GetObject("cboChildTables.DataSource")
        Me.cboChildTables.FocusSelect = True
        Me.cboChildTables.ForeColorDDSel = System.Drawing.Color.Empty
        Me.cboChildTables.ForeColorFixed = System.Drawing.Color.Empty
        Me.cboChildTables.ForeColorSel = System.Drawing.Color.Empty
        Me.cboChildTables.HeaderText = Nothing
        Me.cboChildTables.ListBoxHeight = CType(0, Long)
        Me.cboChildTables.ListBoxWidth = CType(0, Long)
        Me.cboChildTables.ListIndex = -1
        Me.cboChildTables.Location = New System.Drawing.Point(381, 6)
        Me.cboChildTables.MaxLength = 0
        Me.cboChildTables.MouseIcon = System.Windows.Forms.Cursors.Default
        Me.cboChildTables.MousePointer = System.Windows.Forms.Cursors.Default
        Me.cboChildTables.Name = "cboChildTables"
        Me.cboChildTables.RowHiLite = False
        Me.cboChildTables.RowHiLtColor = System.Drawing.Color.Empty
        Me.cboChildTables.ScrollBars = VBP_Controls.ctlComboBox.ScrollBarType.ScrollBarNone
        Me.cboChildTables.ShowColumnHeader = True
        Me.cboChildTables.Size = New System.Drawing.Size(139, 21)
        Me.cboChildTables.Style = VBP_Controls.ctlComboBox.StyleType.DropDown_List
        Me.cboChildTables.TabIndex = 8
        Me.cboChildTables.ToolTip = ""
        Me.cboChildTables.Value(False) = ""
        Me.cboChildTables.ValueCol = 0
        '
        'Panel2
        '
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel2.Controls.Add(Me.cmdEditCombo)
        Me.Panel2.Controls.Add(Me.Label7)
        Me.Panel2.Controls.Add(Me.cmdMoveDown)
        Me.Panel2.Controls.Add(Me.cmdMoveUp)
        Me.Panel2.Controls.Add(Me.lstGridFields)
        Me.Panel2.Controls.Add(Me.Label6)
        Me.Panel2.Location = New System.Drawing.Point(399, 108)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(254, 158)
        Me.Panel2.TabIndex = 11
        '
        'cmdEditCombo
        '
        Me.cmdEditCombo.Location = New System.Drawing.Point(78, 125)
        Me.cmdEditCombo.Name = "cmdEditCombo"
        Me.cmdEditCombo.Size = New System.Drawing.Size(61, 23)
        Me.cmdEditCombo.TabIndex = 9
        Me.cmdEditCombo.Text = "Open"
        Me.cmdEditCombo.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(199, 63)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(38, 13)
        Me.Label7.TabIndex = 12
        Me.Label7.Text = "Move"
        '
        'cmdMoveDown
        '
        Me.cmdMoveDown.Image = CType(resources.GetObject("cmdMoveDown.Image"), System.Drawing.Image)
        Me.cmdMoveDown.Location = New System.Drawing.Point(202, 79)
        Me.cmdMoveDown.Name = "cmdMoveDown"
        Me.cmdMoveDown.Size = New System.Drawing.Size(31, 23)
        Me.cmdMoveDown.TabIndex = 8
        Me.cmdMoveDown.UseVisualStyleBackColor = True
        '
        'cmdMoveUp
        '
        Me.cmdMoveUp.Image = CType(resources.GetObject("cmdMoveUp.Image"), System.Drawing.Image)
        Me.cmdMoveUp.Location = New System.Drawing.Point(202, 37)
        Me.cmdMoveUp.Name = "cmdMoveUp"
        Me.cmdMoveUp.Size = New System.Drawing.Size(31, 23)
        Me.cmdMoveUp.TabIndex = 7
        Me.cmdMoveUp.UseVisualStyleBackColor = True
        '
        'lstGridFields
        '
        Me.lstGridFields.AllowDrop = True
        Me.lstGridFields.FormattingEnabled = True
        Me.lstGridFields.Location = New System.Drawing.Point(9, 27)
        Me.lstGridFields.Name = "lstGridFields"
        Me.lstGridFields.Size = New System.Drawing.Size(187, 95)
        Me.lstGridFields.TabIndex = 6
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(29, 10)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(133, 13)
        Me.Label6.TabIndex = 4
        Me.Label6.Text = "Field to Appear on the Grid"
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me.Label8)
        Me.Panel1.Controls.Add(Me.lstChildLink)
        Me.Panel1.Controls.Add(Me.lstParentLink)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Location = New System.Drawing.Point(9, 108)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(384, 62)
        Me.Panel1.TabIndex = 9
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(183, 27)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(17, 17)
        Me.Label8.TabIndex = 6
        Me.Label8.Text = "="
        '
        'lstChildLink
        '
        Me.lstChildLink.AllowDrop = True
        Me.lstChildLink.FormattingEnabled = True
        Me.lstChildLink.Location = New System.Drawing.Point(200, 27)
        Me.lstChildLink.Name = "lstChildLink"
        Me.lstChildLink.Size = New System.Drawing.Size(177, 17)
        Me.lstChildLink.TabIndex = 5
        '
        'lstParentLink
        '
        Me.lstParentLink.AllowDrop = True
        Me.lstParentLink.FormattingEnabled = True
        Me.lstParentLink.Location = New System.Drawing.Point(6, 27)
        Me.lstParentLink.Name = "lstParentLink"
        Me.lstParentLink.Size = New System.Drawing.Size(177, 17)
        Me.lstParentLink.TabIndex = 4
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(238, 10)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(83, 13)
        Me.Label5.TabIndex = 3
        Me.Label5.Text = "Child Table Link"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(36, 10)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(91, 13)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "Parent Table Link"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(315, 11)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(60, 13)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "Child Table"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(40, 17)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(98, 13)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "Parent Table Fields"
        '
        'pnlUDFGrid
        '
        Me.pnlUDFGrid.AccessibleDescription = "v"
        Me.pnlUDFGrid.Controls.Add(Me.cmdDeleteUDFColumn)
        Me.pnlUDFGrid.Controls.Add(Me.cmdEditUDFColumn)
        Me.pnlUDFGrid.Controls.Add(Me.cmdAddUDFColumn)
        Me.pnlUDFGrid.Controls.Add(Me.lstUDFGridFields)
        Me.pnlUDFGrid.Controls.Add(Me.Label9)
        Me.pnlUDFGrid.Location = New System.Drawing.Point(2, 35)
        Me.pnlUDFGrid.Name = "pnlUDFGrid"
        Me.pnlUDFGrid.Size = New System.Drawing.Size(663, 269)
        Me.pnlUDFGrid.TabIndex = 13
        '
        'cmdDeleteUDFColumn
        '
        Me.cmdDeleteUDFColumn.Location = New System.Drawing.Point(347, 235)
        Me.cmdDeleteUDFColumn.Name = "cmdDeleteUDFColumn"
        Me.cmdDeleteUDFColumn.Size = New System.Drawing.Size(57, 23)
        Me.cmdDeleteUDFColumn.TabIndex = 13
        Me.cmdDeleteUDFColumn.Text = "Delete"
        Me.cmdDeleteUDFColumn.UseVisualStyleBackColor = True
        '
        'cmdEditUDFColumn
        '
        Me.cmdEditUDFColumn.Location = New System.Drawing.Point(284, 235)
        Me.cmdEditUDFColumn.Name = "cmdEditUDFColumn"
        Me.cmdEditUDFColumn.Size = New System.Drawing.Size(57, 23)
        Me.cmdEditUDFColumn.TabIndex = 12
        Me.cmdEditUDFColumn.Text = "Open"
        Me.cmdEditUDFColumn.UseVisualStyleBackColor = True
        '
        'cmdAddUDFColumn
        '
        Me.cmdAddUDFColumn.Location = New System.Drawing.Point(221, 235)
        Me.cmdAddUDFColumn.Name = "cmdAddUDFColumn"
        Me.cmdAddUDFColumn.Size = New System.Drawing.Size(57, 23)
        Me.cmdAddUDFColumn.TabIndex = 11
        Me.cmdAddUDFColumn.Text = "New"
        Me.cmdAddUDFColumn.UseVisualStyleBackColor = True
        '
        'lstUDFGridFields
        '
        Me.lstUDFGridFields.FormattingEnabled = True
        Me.lstUDFGridFields.Location = New System.Drawing.Point(211, 33)
        Me.lstUDFGridFields.Name = "lstUDFGridFields"
        Me.lstUDFGridFields.Size = New System.Drawing.Size(204, 199)
        Me.lstUDFGridFields.TabIndex = 1
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(242, 17)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(109, 13)
        Me.Label9.TabIndex = 0
        Me.Label9.Text = "Columns for UDF Grid"
        '
        'frmChildGrid
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(668, 337)
        Me.ControlBox = False
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.txtGridName)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.pnlDBFGrid)
        Me.Controls.Add(Me.pnlUDFGrid)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmChildGrid"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Editable Grid"
        Me.pnlDBFGrid.ResumeLayout(False)
        Me.pnlDBFGrid.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.pnlUDFGrid.ResumeLayout(False)
        Me.pnlUDFGrid.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtGridName As VBP_Controls.ctlTextBox
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents pnlDBFGrid As System.Windows.Forms.Panel
    Friend WithEvents lstChildFields As System.Windows.Forms.ListBox
    Friend WithEvents lstParentFields As System.Windows.Forms.ListBox
    Friend WithEvents cboChildTables As VBP_Controls.ctlComboBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents cmdEditCombo As System.Windows.Forms.Button
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents cmdMoveDown As System.Windows.Forms.Button
    Friend WithEvents cmdMoveUp As System.Windows.Forms.Button
    Friend WithEvents lstGridFields As System.Windows.Forms.ListBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents lstChildLink As System.Windows.Forms.ListBox
    Friend WithEvents lstParentLink As System.Windows.Forms.ListBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents pnlUDFGrid As System.Windows.Forms.Panel
    Friend WithEvents lstUDFGridFields As System.Windows.Forms.ListBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents cmdDeleteUDFColumn As System.Windows.Forms.Button
    Friend WithEvents cmdEditUDFColumn As System.Windows.Forms.Button
    Friend WithEvents cmdAddUDFColumn As System.Windows.Forms.Button
End Class
