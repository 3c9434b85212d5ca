<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCombo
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCombo))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cboRefParent = New VALROTIA_Controls.ctlComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cmdEditCombo = New System.Windows.Forms.Button()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.ctlMultiSelect1 = New VALROTIA_MultiSelect.ctlMultiSelect()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(105, 17)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(95, 17)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Table Name"
        '
        'cboRefParent
        '
        Me.cboRefParent.AutoSearch = VALROTIA_Controls.clsControls.AutoSearchType.None
        Me.cboRefParent.BackColorDDSel = System.Drawing.Color.Empty
        Me.cboRefParent.BackColorFixed = System.Drawing.Color.Empty
        Me.cboRefParent.BackColorSel = System.Drawing.Color.Empty
        Me.cboRefParent.BranchCol = 0
        Me.cboRefParent.ColAlign = New Object() {VALROTIA_Controls.ctlComboBox.ColAlignType.AlignLeftCenter, VALROTIA_Controls.ctlComboBox.ColAlignType.AlignLeftCenter}
        Me.cboRefParent.ColDelim = ""
        Me.cboRefParent.Cols = 2
        Me.cboRefParent.ColWidths = Nothing
        Me.cboRefParent.DataSource = resources.GetObject("cboRefParent.DataSource")
        Me.cboRefParent.FocusSelect = True
        Me.cboRefParent.ForeColorDDSel = System.Drawing.Color.Empty
        Me.cboRefParent.ForeColorFixed = System.Drawing.Color.Empty
        Me.cboRefParent.ForeColorSel = System.Drawing.Color.Empty
        Me.cboRefParent.HeaderText = Nothing
        Me.cboRefParent.ListBoxHeight = CType(0, Long)
        Me.cboRefParent.ListBoxWidth = CType(0, Long)
        Me.cboRefParent.ListIndex = -1
        Me.cboRefParent.Location = New System.Drawing.Point(206, 13)
        Me.cboRefParent.MaxLength = 0
        Me.cboRefParent.MouseIcon = System.Windows.Forms.Cursors.Default
        Me.cboRefParent.MousePointer = System.Windows.Forms.Cursors.Default
        Me.cboRefParent.Name = "cboRefParent"
        Me.cboRefParent.RowHiLite = False
        Me.cboRefParent.RowHiLtColor = System.Drawing.Color.Empty
        Me.cboRefParent.ScrollBars = VALROTIA_Controls.ctlComboBox.ScrollBarType.ScrollBarNone
        Me.cboRefParent.ShowColumnHeader = False
        Me.cboRefParent.Size = New System.Drawing.Size(180, 21)
        Me.cboRefParent.Style = VALROTIA_Controls.ctlComboBox.StyleType.DropDown_List
        Me.cboRefParent.TabIndex = 1
        Me.cboRefParent.ToolTip = ""
        Me.cboRefParent.Value = ""
        Me.cboRefParent.ValueCol = 0
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(69, 44)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(47, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Columns"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(271, 44)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(92, 13)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Selected Columns"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(12, 234)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(95, 13)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "* Referenced Field"
        '
        'cmdEditCombo
        '
        Me.cmdEditCombo.Location = New System.Drawing.Point(274, 237)
        Me.cmdEditCombo.Name = "cmdEditCombo"
        Me.cmdEditCombo.Size = New System.Drawing.Size(75, 23)
        Me.cmdEditCombo.TabIndex = 6
        Me.cmdEditCombo.Text = "Open"
        Me.cmdEditCombo.UseVisualStyleBackColor = True
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(132, 277)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(75, 23)
        Me.cmdOK.TabIndex = 7
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(217, 277)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(75, 23)
        Me.cmdCancel.TabIndex = 8
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'ctlMultiSelect1
        '
        Me.ctlMultiSelect1.ColDelim = "|"
        Me.ctlMultiSelect1.Cols = 1
        Me.ctlMultiSelect1.HideColHeaders = True
        Me.ctlMultiSelect1.LeftListCol = 1
        Me.ctlMultiSelect1.Location = New System.Drawing.Point(12, 63)
        Me.ctlMultiSelect1.Name = "ctlMultiSelect1"
        Me.ctlMultiSelect1.Position = VALROTIA_MultiSelect.ctlMultiSelect.PositionType.LeftRight
        Me.ctlMultiSelect1.RightListCol = 1
        Me.ctlMultiSelect1.ShowSortButtons = True
        Me.ctlMultiSelect1.Size = New System.Drawing.Size(434, 168)
        Me.ctlMultiSelect1.TabIndex = 2
        '
        'frmCombo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(458, 312)
        Me.ControlBox = False
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdEditCombo)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.ctlMultiSelect1)
        Me.Controls.Add(Me.cboRefParent)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmCombo"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Combo Box Setup"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cboRefParent As VALROTIA_Controls.ctlComboBox
    Friend WithEvents ctlMultiSelect1 As VALROTIA_MultiSelect.ctlMultiSelect
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cmdEditCombo As System.Windows.Forms.Button
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
End Class
