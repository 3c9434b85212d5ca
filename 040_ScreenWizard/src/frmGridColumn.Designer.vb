<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGridColumn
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmGridColumn))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtSLabel = New System.Windows.Forms.TextBox()
        Me.dblCSize = New System.Windows.Forms.NumericUpDown()
        Me.cboSort = New System.Windows.Forms.ComboBox()
        Me.chkSumField = New System.Windows.Forms.CheckBox()
        Me.chkSortSearch = New System.Windows.Forms.CheckBox()
        Me.chkDisplay = New System.Windows.Forms.CheckBox()
        Me.chkWebLink = New System.Windows.Forms.CheckBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lstAddParentLink = New System.Windows.Forms.ListBox()
        Me.lstAddChildLink = New System.Windows.Forms.ListBox()
        Me.lstChild2Display = New System.Windows.Forms.ListBox()
        Me.lstChildLink = New System.Windows.Forms.ListBox()
        Me.cboChildTables = New VBP_Controls.ctlComboBox()
        Me.lstParentFields = New System.Windows.Forms.ListBox()
        Me.lstChildFields = New System.Windows.Forms.ListBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.chkDispChild = New System.Windows.Forms.CheckBox()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        CType(Me.dblCSize, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(70, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(65, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Column Title"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(28, 34)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(106, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Column Size in Pixels"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(55, 61)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(82, 13)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Initial Sort Order"
        '
        'txtSLabel
        '
        Me.txtSLabel.Location = New System.Drawing.Point(141, 6)
        Me.txtSLabel.Name = "txtSLabel"
        Me.txtSLabel.Size = New System.Drawing.Size(290, 20)
        Me.txtSLabel.TabIndex = 0
        '
        'dblCSize
        '
        Me.dblCSize.Location = New System.Drawing.Point(141, 32)
        Me.dblCSize.Maximum = New Decimal(New Integer() {99999, 0, 0, 0})
        Me.dblCSize.Name = "dblCSize"
        Me.dblCSize.Size = New System.Drawing.Size(64, 20)
        Me.dblCSize.TabIndex = 1
        '
        'cboSort
        '
        Me.cboSort.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSort.FormattingEnabled = True
        Me.cboSort.Items.AddRange(New Object() {"Ascending", "Descending", "No Order"})
        Me.cboSort.Location = New System.Drawing.Point(141, 58)
        Me.cboSort.Name = "cboSort"
        Me.cboSort.Size = New System.Drawing.Size(121, 21)
        Me.cboSort.TabIndex = 2
        '
        'chkSumField
        '
        Me.chkSumField.AutoSize = True
        Me.chkSumField.Location = New System.Drawing.Point(286, 33)
        Me.chkSumField.Name = "chkSumField"
        Me.chkSumField.Size = New System.Drawing.Size(104, 17)
        Me.chkSumField.TabIndex = 3
        Me.chkSumField.Text = "Sum this Column"
        Me.chkSumField.UseVisualStyleBackColor = True
        '
        'chkSortSearch
        '
        Me.chkSortSearch.AutoSize = True
        Me.chkSortSearch.Location = New System.Drawing.Point(286, 56)
        Me.chkSortSearch.Name = "chkSortSearch"
        Me.chkSortSearch.Size = New System.Drawing.Size(141, 17)
        Me.chkSortSearch.TabIndex = 4
        Me.chkSortSearch.Text = "Sort / Serch this Column"
        Me.chkSortSearch.UseVisualStyleBackColor = True
        '
        'chkDisplay
        '
        Me.chkDisplay.AutoSize = True
        Me.chkDisplay.Location = New System.Drawing.Point(286, 79)
        Me.chkDisplay.Name = "chkDisplay"
        Me.chkDisplay.Size = New System.Drawing.Size(114, 17)
        Me.chkDisplay.TabIndex = 5
        Me.chkDisplay.Text = "Display in Left Grid"
        Me.chkDisplay.UseVisualStyleBackColor = True
        '
        'chkWebLink
        '
        Me.chkWebLink.AutoSize = True
        Me.chkWebLink.Location = New System.Drawing.Point(406, 35)
        Me.chkWebLink.Name = "chkWebLink"
        Me.chkWebLink.Size = New System.Drawing.Size(115, 17)
        Me.chkWebLink.TabIndex = 6
        Me.chkWebLink.Text = "Display Link (Web)"
        Me.chkWebLink.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me.lstAddParentLink)
        Me.Panel1.Controls.Add(Me.lstAddChildLink)
        Me.Panel1.Controls.Add(Me.lstChild2Display)
        Me.Panel1.Controls.Add(Me.lstChildLink)
        Me.Panel1.Controls.Add(Me.cboChildTables)
        Me.Panel1.Controls.Add(Me.lstParentFields)
        Me.Panel1.Controls.Add(Me.lstChildFields)
        Me.Panel1.Controls.Add(Me.Label10)
        Me.Panel1.Controls.Add(Me.Label9)
        Me.Panel1.Controls.Add(Me.Label8)
        Me.Panel1.Controls.Add(Me.Label7)
        Me.Panel1.Controls.Add(Me.Label6)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.chkDispChild)
        Me.Panel1.Location = New System.Drawing.Point(6, 102)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(532, 181)
        Me.Panel1.TabIndex = 10
        '
        'lstAddParentLink
        '
        Me.lstAddParentLink.AllowDrop = True
        Me.lstAddParentLink.FormattingEnabled = True
        Me.lstAddParentLink.Location = New System.Drawing.Point(355, 148)
        Me.lstAddParentLink.Name = "lstAddParentLink"
        Me.lstAddParentLink.Size = New System.Drawing.Size(152, 17)
        Me.lstAddParentLink.TabIndex = 14
        '
        'lstAddChildLink
        '
        Me.lstAddChildLink.AllowDrop = True
        Me.lstAddChildLink.FormattingEnabled = True
        Me.lstAddChildLink.Location = New System.Drawing.Point(179, 148)
        Me.lstAddChildLink.Name = "lstAddChildLink"
        Me.lstAddChildLink.Size = New System.Drawing.Size(152, 17)
        Me.lstAddChildLink.TabIndex = 13
        '
        'lstChild2Display
        '
        Me.lstChild2Display.AllowDrop = True
        Me.lstChild2Display.FormattingEnabled = True
        Me.lstChild2Display.Location = New System.Drawing.Point(355, 89)
        Me.lstChild2Display.Name = "lstChild2Display"
        Me.lstChild2Display.Size = New System.Drawing.Size(152, 17)
        Me.lstChild2Display.TabIndex = 12
        '
        'lstChildLink
        '
        Me.lstChildLink.AllowDrop = True
        Me.lstChildLink.FormattingEnabled = True
        Me.lstChildLink.Location = New System.Drawing.Point(179, 89)
        Me.lstChildLink.Name = "lstChildLink"
        Me.lstChildLink.Size = New System.Drawing.Size(152, 17)
        Me.lstChildLink.TabIndex = 11
        '
        'cboChildTables
        '
        Me.cboChildTables.AutoSearch = VBP_Controls.clsControls.AutoSearchType.None
        Me.cboChildTables.BackColorDDSel = System.Drawing.Color.Empty
        Me.cboChildTables.BackColorFixed = System.Drawing.Color.Empty
        Me.cboChildTables.BackColorSel = System.Drawing.Color.Empty
        Me.cboChildTables.BranchCol = 0
        Me.cboChildTables.ColAlign = New Object() {VBP_Controls.ctlComboBox.ColAlignType.AlignLeftCenter}
        Me.cboChildTables.ColDelim = Global.Microsoft.VisualBasic.ChrW(0)
        Me.cboChildTables.Cols = 1
        Me.cboChildTables.ColWidths = Nothing
        Me.cboChildTables.DataSource = CType(resources.GetObject("cboChildTables.DataSource"), Object)
        Me.cboChildTables.FocusSelect = True
        Me.cboChildTables.ForeColorDDSel = System.Drawing.Color.Empty
        Me.cboChildTables.ForeColorFixed = System.Drawing.Color.Empty
        Me.cboChildTables.ForeColorSel = System.Drawing.Color.Empty
        Me.cboChildTables.HeaderText = Nothing
        Me.cboChildTables.ListBoxHeight = CType(0, Long)
        Me.cboChildTables.ListBoxWidth = CType(0, Long)
        Me.cboChildTables.ListIndex = -1
        Me.cboChildTables.Location = New System.Drawing.Point(327, 29)
        Me.cboChildTables.MaxLength = 0
        Me.cboChildTables.MouseIcon = System.Windows.Forms.Cursors.Default
        Me.cboChildTables.MousePointer = System.Windows.Forms.Cursors.Default
        Me.cboChildTables.Name = "cboChildTables"
        Me.cboChildTables.RowHiLite = False
        Me.cboChildTables.RowHiLtColor = System.Drawing.Color.Empty
        Me.cboChildTables.ScrollBars = VBP_Controls.ctlComboBox.ScrollBarType.ScrollBarNone
        Me.cboChildTables.ShowColumnHeader = True
        Me.cboChildTables.Size = New System.Drawing.Size(134, 21)
        Me.cboChildTables.Style = VBP_Controls.ctlComboBox.StyleType.DropDown_Combo
        Me.cboChildTables.TabIndex = 10
        Me.cboChildTables.ToolTip = ""
        Me.cboChildTables.Value = False
        Me.cboChildTables.ValueCol = 0
        '
        'lstParentFields
        '
        Me.lstParentFields.AllowDrop = True
        Me.lstParentFields.FormattingEnabled = True
        Me.lstParentFields.Location = New System.Drawing.Point(4, 118)
        Me.lstParentFields.Name = "lstParentFields"
        Me.lstParentFields.Size = New System.Drawing.Size(152, 56)
        Me.lstParentFields.TabIndex = 9
        '
        'lstChildFields
        '
        Me.lstChildFields.AllowDrop = True
        Me.lstChildFields.FormattingEnabled = True
        Me.lstChildFields.Location = New System.Drawing.Point(4, 40)
        Me.lstChildFields.Name = "lstChildFields"
        Me.lstChildFields.Size = New System.Drawing.Size(152, 56)
        Me.lstChildFields.TabIndex = 8
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(369, 132)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(121, 13)
        Me.Label10.TabIndex = 16
        Me.Label10.Text = "Additional Parent Link(s)"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(369, 73)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(104, 13)
        Me.Label9.TabIndex = 15
        Me.Label9.Text = "Child Field to Display"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(194, 132)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(113, 13)
        Me.Label8.TabIndex = 14
        Me.Label8.Text = "Additional Child Link(s)"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(197, 73)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(78, 13)
        Me.Label7.TabIndex = 13
        Me.Label7.Text = "Child Field Link"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(261, 37)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(60, 13)
        Me.Label6.TabIndex = 12
        Me.Label6.Text = "Child Table"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(36, 102)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(68, 13)
        Me.Label5.TabIndex = 11
        Me.Label5.Text = "Parent Fields"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(36, 24)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(60, 13)
        Me.Label4.TabIndex = 10
        Me.Label4.Text = "Child Fields"
        '
        'chkDispChild
        '
        Me.chkDispChild.AutoSize = True
        Me.chkDispChild.Location = New System.Drawing.Point(155, 3)
        Me.chkDispChild.Name = "chkDispChild"
        Me.chkDispChild.Size = New System.Drawing.Size(120, 17)
        Me.chkDispChild.TabIndex = 7
        Me.chkDispChild.Text = "Display a Child Field"
        Me.chkDispChild.UseVisualStyleBackColor = True
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(205, 299)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(75, 23)
        Me.cmdOK.TabIndex = 15
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(286, 299)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(75, 23)
        Me.cmdCancel.TabIndex = 16
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'frmGridColumn
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(545, 334)
        Me.ControlBox = False
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.chkWebLink)
        Me.Controls.Add(Me.chkDisplay)
        Me.Controls.Add(Me.chkSortSearch)
        Me.Controls.Add(Me.chkSumField)
        Me.Controls.Add(Me.cboSort)
        Me.Controls.Add(Me.dblCSize)
        Me.Controls.Add(Me.txtSLabel)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmGridColumn"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Edit Grid Column"
        CType(Me.dblCSize, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtSLabel As System.Windows.Forms.TextBox
    Friend WithEvents dblCSize As System.Windows.Forms.NumericUpDown
    Friend WithEvents cboSort As System.Windows.Forms.ComboBox
    Friend WithEvents chkSumField As System.Windows.Forms.CheckBox
    Friend WithEvents chkSortSearch As System.Windows.Forms.CheckBox
    Friend WithEvents chkDisplay As System.Windows.Forms.CheckBox
    Friend WithEvents chkWebLink As System.Windows.Forms.CheckBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents lstParentFields As System.Windows.Forms.ListBox
    Friend WithEvents lstChildFields As System.Windows.Forms.ListBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents chkDispChild As System.Windows.Forms.CheckBox
    Friend WithEvents cboChildTables As VBP_Controls.ctlComboBox
    Friend WithEvents lstChild2Display As System.Windows.Forms.ListBox
    Friend WithEvents lstChildLink As System.Windows.Forms.ListBox
    Friend WithEvents lstAddParentLink As System.Windows.Forms.ListBox
    Friend WithEvents lstAddChildLink As System.Windows.Forms.ListBox
End Class
