<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmColumnLink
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmColumnLink))
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.cboChildTables = New VALROTIA_Controls.ctlComboBox
        Me.lstAddParentLink = New System.Windows.Forms.ListBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.lstChild2Display = New System.Windows.Forms.ListBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.lstAddChildLink = New System.Windows.Forms.ListBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.lstChildLink = New System.Windows.Forms.ListBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.lstParentFields = New System.Windows.Forms.ListBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.lstChildFields = New System.Windows.Forms.ListBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.cmdOK = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me.cboChildTables)
        Me.Panel1.Controls.Add(Me.lstAddParentLink)
        Me.Panel1.Controls.Add(Me.Label6)
        Me.Panel1.Controls.Add(Me.lstChild2Display)
        Me.Panel1.Controls.Add(Me.Label7)
        Me.Panel1.Controls.Add(Me.lstAddChildLink)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.lstChildLink)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.lstParentFields)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.lstChildFields)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Location = New System.Drawing.Point(6, 6)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(484, 186)
        Me.Panel1.TabIndex = 0
        '
        'cboChildTables
        '
        Me.cboChildTables.AutoSearch = VALROTIA_Controls.clsControls.AutoSearchType.None
        Me.cboChildTables.BackColorDDSel = System.Drawing.Color.Empty
        Me.cboChildTables.BackColorFixed = System.Drawing.Color.Empty
        Me.cboChildTables.BackColorSel = System.Drawing.Color.Empty
        Me.cboChildTables.BranchCol = 0
        Me.cboChildTables.ColAlign = New Object() {VALROTIA_Controls.ctlComboBox.ColAlignType.AlignLeftCenter}
        Me.cboChildTables.ColDelim = ""
        Me.cboChildTables.Cols = 1
        Me.cboChildTables.ColWidths = Nothing
        Me.cboChildTables.DataSource = resources.GetObject("cboChildTables.DataSource")
        Me.cboChildTables.FocusSelect = True
        Me.cboChildTables.ForeColorDDSel = System.Drawing.Color.Empty
        Me.cboChildTables.ForeColorFixed = System.Drawing.Color.Empty
        Me.cboChildTables.ForeColorSel = System.Drawing.Color.Empty
        Me.cboChildTables.HeaderText = Nothing
        Me.cboChildTables.ListBoxHeight = 0
        Me.cboChildTables.ListBoxWidth = 0
        Me.cboChildTables.ListIndex = -1
        Me.cboChildTables.Location = New System.Drawing.Point(251, 7)
        Me.cboChildTables.MaxLength = 0
        Me.cboChildTables.MouseIcon = System.Windows.Forms.Cursors.Default
        Me.cboChildTables.MousePointer = System.Windows.Forms.Cursors.Default
        Me.cboChildTables.Name = "cboChildTables"
        Me.cboChildTables.RowHiLite = False
        Me.cboChildTables.RowHiLtColor = System.Drawing.Color.Empty
        Me.cboChildTables.ScrollBars = VALROTIA_Controls.ctlComboBox.ScrollBarType.ScrollBarNone
        Me.cboChildTables.ShowColumnHeader = True
        Me.cboChildTables.Size = New System.Drawing.Size(122, 21)
        Me.cboChildTables.Style = VALROTIA_Controls.ctlComboBox.StyleType.DropDown_List
        Me.cboChildTables.TabIndex = 13
        Me.cboChildTables.ToolTip = ""
        Me.cboChildTables.Value = ""
        Me.cboChildTables.ValueCol = 0
        '
        'lstAddParentLink
        '
        Me.lstAddParentLink.AllowDrop = True
        Me.lstAddParentLink.FormattingEnabled = True
        Me.lstAddParentLink.Location = New System.Drawing.Point(329, 137)
        Me.lstAddParentLink.Name = "lstAddParentLink"
        Me.lstAddParentLink.Size = New System.Drawing.Size(144, 17)
        Me.lstAddParentLink.TabIndex = 12
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(338, 121)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(121, 13)
        Me.Label6.TabIndex = 11
        Me.Label6.Text = "Additional Parent Link(s)"
        '
        'lstChild2Display
        '
        Me.lstChild2Display.AllowDrop = True
        Me.lstChild2Display.FormattingEnabled = True
        Me.lstChild2Display.Location = New System.Drawing.Point(329, 57)
        Me.lstChild2Display.Name = "lstChild2Display"
        Me.lstChild2Display.Size = New System.Drawing.Size(144, 17)
        Me.lstChild2Display.TabIndex = 10
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(338, 41)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(104, 13)
        Me.Label7.TabIndex = 9
        Me.Label7.Text = "Child Field to Display"
        '
        'lstAddChildLink
        '
        Me.lstAddChildLink.AllowDrop = True
        Me.lstAddChildLink.FormattingEnabled = True
        Me.lstAddChildLink.Location = New System.Drawing.Point(169, 137)
        Me.lstAddChildLink.Name = "lstAddChildLink"
        Me.lstAddChildLink.Size = New System.Drawing.Size(144, 17)
        Me.lstAddChildLink.TabIndex = 8
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(185, 121)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(113, 13)
        Me.Label5.TabIndex = 7
        Me.Label5.Text = "Additional Child Link(s)"
        '
        'lstChildLink
        '
        Me.lstChildLink.AllowDrop = True
        Me.lstChildLink.FormattingEnabled = True
        Me.lstChildLink.Location = New System.Drawing.Point(169, 57)
        Me.lstChildLink.Name = "lstChildLink"
        Me.lstChildLink.Size = New System.Drawing.Size(144, 17)
        Me.lstChildLink.TabIndex = 6
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(201, 41)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(78, 13)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "Child Field Link"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(185, 15)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(60, 13)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Child Table"
        '
        'lstParentFields
        '
        Me.lstParentFields.AllowDrop = True
        Me.lstParentFields.FormattingEnabled = True
        Me.lstParentFields.Location = New System.Drawing.Point(4, 111)
        Me.lstParentFields.Name = "lstParentFields"
        Me.lstParentFields.Size = New System.Drawing.Size(144, 69)
        Me.lstParentFields.TabIndex = 3
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(38, 95)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(68, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Parent Fields"
        '
        'lstChildFields
        '
        Me.lstChildFields.AllowDrop = True
        Me.lstChildFields.FormattingEnabled = True
        Me.lstChildFields.Location = New System.Drawing.Point(4, 23)
        Me.lstChildFields.Name = "lstChildFields"
        Me.lstChildFields.Size = New System.Drawing.Size(144, 69)
        Me.lstChildFields.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(38, 7)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(60, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Child Fields"
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(178, 198)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(75, 23)
        Me.cmdOK.TabIndex = 1
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(259, 198)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(75, 23)
        Me.cmdCancel.TabIndex = 2
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'frmColumnLink
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(497, 226)
        Me.ControlBox = False
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmColumnLink"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Dispaly a Child Field"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lstChildLink As System.Windows.Forms.ListBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lstParentFields As System.Windows.Forms.ListBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lstChildFields As System.Windows.Forms.ListBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lstAddChildLink As System.Windows.Forms.ListBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cboChildTables As VALROTIA_Controls.ctlComboBox
    Friend WithEvents lstAddParentLink As System.Windows.Forms.ListBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents lstChild2Display As System.Windows.Forms.ListBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
End Class
