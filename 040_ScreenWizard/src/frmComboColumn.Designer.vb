<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmComboColumn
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
        Me.Label1 = New System.Windows.Forms.Label()
        Me.dblCSize = New System.Windows.Forms.NumericUpDown()
        Me.chkCol2Bind = New System.Windows.Forms.CheckBox()
        Me.chkCol2Sort = New System.Windows.Forms.CheckBox()
        Me.chkBranchCol = New System.Windows.Forms.CheckBox()
        Me.chkDispNode = New System.Windows.Forms.CheckBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lstAddParentLink = New System.Windows.Forms.ListBox()
        Me.lstParentFields = New System.Windows.Forms.ListBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        CType(Me.dblCSize, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(26, 14)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(106, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Column Size in Pixels"
        '
        'dblCSize
        '
        Me.dblCSize.Location = New System.Drawing.Point(138, 12)
        Me.dblCSize.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.dblCSize.Name = "dblCSize"
        Me.dblCSize.Size = New System.Drawing.Size(71, 20)
        Me.dblCSize.TabIndex = 0
        '
        'chkCol2Bind
        '
        Me.chkCol2Bind.AutoSize = True
        Me.chkCol2Bind.Location = New System.Drawing.Point(29, 41)
        Me.chkCol2Bind.Name = "chkCol2Bind"
        Me.chkCol2Bind.Size = New System.Drawing.Size(192, 17)
        Me.chkCol2Bind.TabIndex = 1
        Me.chkCol2Bind.Text = "Bind this Column to parent column?"
        Me.chkCol2Bind.UseVisualStyleBackColor = True
        '
        'chkCol2Sort
        '
        Me.chkCol2Sort.AutoSize = True
        Me.chkCol2Sort.Location = New System.Drawing.Point(29, 64)
        Me.chkCol2Sort.Name = "chkCol2Sort"
        Me.chkCol2Sort.Size = New System.Drawing.Size(112, 17)
        Me.chkCol2Sort.TabIndex = 2
        Me.chkCol2Sort.Text = "Sort This Column?"
        Me.chkCol2Sort.UseVisualStyleBackColor = True
        '
        'chkBranchCol
        '
        Me.chkBranchCol.AutoSize = True
        Me.chkBranchCol.Location = New System.Drawing.Point(29, 87)
        Me.chkBranchCol.Name = "chkBranchCol"
        Me.chkBranchCol.Size = New System.Drawing.Size(178, 17)
        Me.chkBranchCol.TabIndex = 3
        Me.chkBranchCol.Text = "Branch Parent for tree selection."
        Me.chkBranchCol.UseVisualStyleBackColor = True
        '
        'chkDispNode
        '
        Me.chkDispNode.Location = New System.Drawing.Point(29, 110)
        Me.chkDispNode.Name = "chkDispNode"
        Me.chkDispNode.Size = New System.Drawing.Size(204, 61)
        Me.chkDispNode.TabIndex = 4
        Me.chkDispNode.Text = "Field to Display instead of the bound field for tree selection (if multiple nodes" & _
    " are selected then they will be dispalyed in order)"
        Me.chkDispNode.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me.lstAddParentLink)
        Me.Panel1.Controls.Add(Me.lstParentFields)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Location = New System.Drawing.Point(20, 187)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(201, 128)
        Me.Panel1.TabIndex = 6
        '
        'lstAddParentLink
        '
        Me.lstAddParentLink.AllowDrop = True
        Me.lstAddParentLink.FormattingEnabled = True
        Me.lstAddParentLink.Location = New System.Drawing.Point(2, 101)
        Me.lstAddParentLink.Name = "lstAddParentLink"
        Me.lstAddParentLink.Size = New System.Drawing.Size(192, 17)
        Me.lstAddParentLink.TabIndex = 6
        '
        'lstParentFields
        '
        Me.lstParentFields.AllowDrop = True
        Me.lstParentFields.FormattingEnabled = True
        Me.lstParentFields.Location = New System.Drawing.Point(3, 39)
        Me.lstParentFields.Name = "lstParentFields"
        Me.lstParentFields.Size = New System.Drawing.Size(192, 43)
        Me.lstParentFields.TabIndex = 5
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(44, 85)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(110, 13)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "Additional Parent Link"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(44, 23)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(68, 13)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Parent Fields"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(50, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(76, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Additional Link"
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(39, 324)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(75, 24)
        Me.cmdOK.TabIndex = 7
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(122, 324)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(75, 24)
        Me.cmdCancel.TabIndex = 8
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'frmComboColumn
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(236, 360)
        Me.ControlBox = False
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.chkDispNode)
        Me.Controls.Add(Me.chkBranchCol)
        Me.Controls.Add(Me.chkCol2Sort)
        Me.Controls.Add(Me.chkCol2Bind)
        Me.Controls.Add(Me.dblCSize)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmComboColumn"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Edit Combo Column"
        CType(Me.dblCSize, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents dblCSize As System.Windows.Forms.NumericUpDown
    Friend WithEvents chkCol2Bind As System.Windows.Forms.CheckBox
    Friend WithEvents chkCol2Sort As System.Windows.Forms.CheckBox
    Friend WithEvents chkBranchCol As System.Windows.Forms.CheckBox
    Friend WithEvents chkDispNode As System.Windows.Forms.CheckBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents lstAddParentLink As System.Windows.Forms.ListBox
    Friend WithEvents lstParentFields As System.Windows.Forms.ListBox
End Class
