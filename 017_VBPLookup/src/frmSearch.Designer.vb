<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSearch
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSearch))
        Me.cmdSearch = New System.Windows.Forms.Button()
        Me.lblDescript = New System.Windows.Forms.Label()
        Me.txtSearch = New VBP_Controls.ctlTextBox()
        Me.optLike = New System.Windows.Forms.RadioButton()
        Me.optExact = New System.Windows.Forms.RadioButton()
        Me.cmdSelect = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.grdReference = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.cboSearch = New System.Windows.Forms.ComboBox()
        Me.SuspendLayout()
        '
        'cmdSearch
        '
        Me.cmdSearch.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSearch.Image = CType(resources.GetObject("cmdSearch.Image"), System.Drawing.Image)
        Me.cmdSearch.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.cmdSearch.Location = New System.Drawing.Point(210, 4)
        Me.cmdSearch.Name = "cmdSearch"
        Me.cmdSearch.Size = New System.Drawing.Size(75, 61)
        Me.cmdSearch.TabIndex = 1
        Me.cmdSearch.Text = "Search"
        Me.cmdSearch.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.cmdSearch.UseVisualStyleBackColor = True
        '
        'lblDescript
        '
        Me.lblDescript.AutoSize = True
        Me.lblDescript.Location = New System.Drawing.Point(1, 28)
        Me.lblDescript.Name = "lblDescript"
        Me.lblDescript.Size = New System.Drawing.Size(95, 13)
        Me.lblDescript.TabIndex = 2
        Me.lblDescript.Text = "Type in Combobox"
        '
        'txtSearch
        '
        Me.txtSearch.Alignment = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtSearch.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtSearch.CaseStyle = VBP_Controls.ctlTextBox.CaseStyleType.MixedCase
        Me.txtSearch.CharacterTable = ""
        Me.txtSearch.FillChar = "_"
        Me.txtSearch.FocusSelect = True
        Me.txtSearch.Location = New System.Drawing.Point(4, 44)
        Me.txtSearch.Mask = ""
        Me.txtSearch.MaskChars = Nothing
        Me.txtSearch.MaxCharacters = 0
        Me.txtSearch.MaxLength = 0
        Me.txtSearch.MultiLine = False
        Me.txtSearch.Name = "txtSearch"
        Me.txtSearch.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtSearch.SelLength = 0
        Me.txtSearch.SelStart = 0
        Me.txtSearch.SelText = ""
        Me.txtSearch.Size = New System.Drawing.Size(148, 21)
        Me.txtSearch.TabIndex = 3
        Me.txtSearch.TextColor = System.Drawing.SystemColors.WindowText
        Me.txtSearch.TextLength = 0
        Me.txtSearch.TextRaw = ""
        Me.txtSearch.ToolTip = ""
        Me.txtSearch.UseFillChar = False
        '
        'optLike
        '
        Me.optLike.AutoSize = True
        Me.optLike.Checked = True
        Me.optLike.Location = New System.Drawing.Point(157, 31)
        Me.optLike.Name = "optLike"
        Me.optLike.Size = New System.Drawing.Size(45, 17)
        Me.optLike.TabIndex = 4
        Me.optLike.TabStop = True
        Me.optLike.Text = "Like"
        Me.optLike.UseVisualStyleBackColor = True
        '
        'optExact
        '
        Me.optExact.AutoSize = True
        Me.optExact.Location = New System.Drawing.Point(157, 48)
        Me.optExact.Name = "optExact"
        Me.optExact.Size = New System.Drawing.Size(52, 17)
        Me.optExact.TabIndex = 5
        Me.optExact.Text = "Exact"
        Me.optExact.UseVisualStyleBackColor = True
        '
        'cmdSelect
        '
        Me.cmdSelect.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSelect.Location = New System.Drawing.Point(39, 316)
        Me.cmdSelect.Name = "cmdSelect"
        Me.cmdSelect.Size = New System.Drawing.Size(87, 23)
        Me.cmdSelect.TabIndex = 6
        Me.cmdSelect.Text = "Select"
        Me.cmdSelect.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.Location = New System.Drawing.Point(157, 316)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(87, 23)
        Me.cmdCancel.TabIndex = 7
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'grdReference
        '
        Me.grdReference.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2})
        Me.grdReference.FullRowSelect = True
        Me.grdReference.GridLines = True
        Me.grdReference.HideSelection = False
        Me.grdReference.Location = New System.Drawing.Point(4, 71)
        Me.grdReference.MultiSelect = False
        Me.grdReference.Name = "grdReference"
        Me.grdReference.Size = New System.Drawing.Size(281, 239)
        Me.grdReference.TabIndex = 11
        Me.grdReference.UseCompatibleStateImageBehavior = False
        Me.grdReference.View = System.Windows.Forms.View.Details
        '
        'cboSearch
        '
        Me.cboSearch.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSearch.FormattingEnabled = True
        Me.cboSearch.Location = New System.Drawing.Point(4, 4)
        Me.cboSearch.Name = "cboSearch"
        Me.cboSearch.Size = New System.Drawing.Size(200, 21)
        Me.cboSearch.TabIndex = 12
        '
        'frmSearch
        '
        Me.AcceptButton = Me.cmdSearch
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(289, 346)
        Me.Controls.Add(Me.cboSearch)
        Me.Controls.Add(Me.grdReference)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdSelect)
        Me.Controls.Add(Me.optExact)
        Me.Controls.Add(Me.optLike)
        Me.Controls.Add(Me.txtSearch)
        Me.Controls.Add(Me.lblDescript)
        Me.Controls.Add(Me.cmdSearch)
        Me.Name = "frmSearch"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Search"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmdSearch As System.Windows.Forms.Button
    Friend WithEvents lblDescript As System.Windows.Forms.Label
    Friend WithEvents txtSearch As VBP_Controls.ctlTextBox
    Friend WithEvents optLike As System.Windows.Forms.RadioButton
    Friend WithEvents optExact As System.Windows.Forms.RadioButton
    Friend WithEvents cmdSelect As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents grdReference As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents cboSearch As System.Windows.Forms.ComboBox
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
End Class
