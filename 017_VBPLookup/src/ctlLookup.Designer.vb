<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctlLookup
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ctlLookup))
        Me.cmdTree = New System.Windows.Forms.Button()
        Me.cboField = New VBP_Controls.ctlComboBox()
        Me.dblField = New VBP_Controls.ctlDoubleBox()
        Me.txtField = New VBP_Controls.ctlTextBox()
        Me.cmdElipse = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'cmdTree
        '
        Me.cmdTree.Image = CType(resources.GetObject("cmdTree.Image"), System.Drawing.Image)
        Me.cmdTree.Location = New System.Drawing.Point(136, 19)
        Me.cmdTree.Name = "cmdTree"
        Me.cmdTree.Size = New System.Drawing.Size(23, 21)
        Me.cmdTree.TabIndex = 1
        Me.cmdTree.UseVisualStyleBackColor = True
        '
        'cboField
        '
        Me.cboField.AutoSearch = VBP_Controls.clsControls.AutoSearchType.None
        Me.cboField.BackColorDDSel = System.Drawing.Color.Empty
        Me.cboField.BackColorFixed = System.Drawing.Color.Empty
        Me.cboField.BackColorSel = System.Drawing.Color.Empty
        Me.cboField.BranchCol = 0
        Me.cboField.ColAlign = New Object() {VBP_Controls.ctlComboBox.ColAlignType.AlignGeneral}
        Me.cboField.ColDelim = ""
        Me.cboField.Cols = 1
        Me.cboField.ColWidths = Nothing
        Me.cboField.DataSource = resources.GetObject("cboField.DataSource")
        Me.cboField.FocusSelect = True
        Me.cboField.ForeColorDDSel = System.Drawing.Color.Empty
        Me.cboField.ForeColorFixed = System.Drawing.Color.Empty
        Me.cboField.ForeColorSel = System.Drawing.Color.Empty
        Me.cboField.HeaderText = Nothing
        Me.cboField.ListBoxHeight = CType(0, Long)
        Me.cboField.ListBoxWidth = CType(0, Long)
        Me.cboField.ListIndex = -1
        Me.cboField.Location = New System.Drawing.Point(34, 35)
        Me.cboField.MaxLength = 0
        Me.cboField.MouseIcon = System.Windows.Forms.Cursors.Default
        Me.cboField.MousePointer = System.Windows.Forms.Cursors.Default
        Me.cboField.Name = "cboField"
        Me.cboField.RowHiLite = False
        Me.cboField.RowHiLtColor = System.Drawing.Color.Empty
        Me.cboField.ScrollBars = VBP_Controls.ctlComboBox.ScrollBarType.ScrollBarNone
        Me.cboField.ShowColumnHeader = True
        Me.cboField.Size = New System.Drawing.Size(74, 23)
        Me.cboField.Style = VBP_Controls.ctlComboBox.StyleType.DropDown_Combo
        Me.cboField.TabIndex = 2
        Me.cboField.ToolTip = ""
        Me.cboField.ValueCol = 0
        '
        'dblField
        '
        Me.dblField.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.dblField.CustomFormat = ""
        Me.dblField.DecimalPlaces = 0
        Me.dblField.FillColor = System.Drawing.SystemColors.Window
        Me.dblField.FocusSelect = False
        Me.dblField.Location = New System.Drawing.Point(3, 3)
        Me.dblField.MaxValue = 0R
        Me.dblField.MinValue = 0R
        Me.dblField.MoneyFormat = False
        Me.dblField.MouseIcon = System.Windows.Forms.Cursors.Default
        Me.dblField.Name = "dblField"
        Me.dblField.Size = New System.Drawing.Size(139, 26)
        Me.dblField.Spin = VBP_Controls.clsControls.SpinType.No_Spin
        Me.dblField.SpinChange = 1R
        Me.dblField.TabIndex = 3
        Me.dblField.TextColor = System.Drawing.SystemColors.WindowText
        Me.dblField.ToolTip = ""
        Me.dblField.Value = 0R
        '
        'txtField
        '
        Me.txtField.Alignment = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtField.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtField.CaseStyle = VBP_Controls.ctlTextBox.CaseStyleType.MixedCase
        Me.txtField.CharacterTable = ""
        Me.txtField.FillChar = "_"
        Me.txtField.FocusSelect = False
        Me.txtField.Location = New System.Drawing.Point(3, 63)
        Me.txtField.Mask = ""
        Me.txtField.MaskChars = Nothing
        Me.txtField.MaxCharacters = 0
        Me.txtField.MaxLength = 0
        Me.txtField.MultiLine = False
        Me.txtField.Name = "txtField"
        Me.txtField.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtField.SelLength = 0
        Me.txtField.SelStart = 0
        Me.txtField.SelText = ""
        Me.txtField.Size = New System.Drawing.Size(130, 26)
        Me.txtField.TabIndex = 4
        Me.txtField.TextColor = System.Drawing.SystemColors.WindowText
        Me.txtField.TextLength = 0
        Me.txtField.TextRaw = ""
        Me.txtField.ToolTip = ""
        Me.txtField.UseFillChar = False
        '
        'cmdElipse
        '
        Me.cmdElipse.Image = CType(resources.GetObject("cmdElipse.Image"), System.Drawing.Image)
        Me.cmdElipse.Location = New System.Drawing.Point(111, 35)
        Me.cmdElipse.Margin = New System.Windows.Forms.Padding(0)
        Me.cmdElipse.Name = "cmdElipse"
        Me.cmdElipse.Size = New System.Drawing.Size(18, 20)
        Me.cmdElipse.TabIndex = 5
        Me.cmdElipse.UseVisualStyleBackColor = True
        '
        'ctlLookup
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.cmdElipse)
        Me.Controls.Add(Me.txtField)
        Me.Controls.Add(Me.dblField)
        Me.Controls.Add(Me.cboField)
        Me.Controls.Add(Me.cmdTree)
        Me.Margin = New System.Windows.Forms.Padding(0)
        Me.Name = "ctlLookup"
        Me.Size = New System.Drawing.Size(159, 92)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cmdTree As System.Windows.Forms.Button
    Friend WithEvents cboField As VBP_Controls.ctlComboBox
    Friend WithEvents dblField As VBP_Controls.ctlDoubleBox
    Friend WithEvents txtField As VBP_Controls.ctlTextBox
    Friend WithEvents cmdElipse As System.Windows.Forms.Button

End Class
