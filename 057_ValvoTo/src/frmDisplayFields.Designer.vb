<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDisplayFields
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
        Me.txtFieldName = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtFieldTitle = New System.Windows.Forms.TextBox
        Me.txtFieldSize = New VALROTIA_Controls.ctlDoubleBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.cboFieldSort = New System.Windows.Forms.ComboBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.cboFieldFormat = New System.Windows.Forms.ComboBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.cboFieldAgg = New System.Windows.Forms.ComboBox
        Me.cmdClear = New System.Windows.Forms.Button
        Me.cmdAggregate = New System.Windows.Forms.Button
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.txtFieldNumChars = New VALROTIA_Controls.ctlDoubleBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.txtFmtIntDigits = New VALROTIA_Controls.ctlDoubleBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.txtFmtDecDigits = New VALROTIA_Controls.ctlDoubleBox
        Me.chkLeadingZeros = New System.Windows.Forms.CheckBox
        Me.cmdOK = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'txtFieldName
        '
        Me.txtFieldName.Enabled = False
        Me.txtFieldName.Location = New System.Drawing.Point(116, 11)
        Me.txtFieldName.Name = "txtFieldName"
        Me.txtFieldName.Size = New System.Drawing.Size(149, 20)
        Me.txtFieldName.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(0, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(110, 17)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Display Field Name"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(12, 38)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(98, 17)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Title"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtFieldTitle
        '
        Me.txtFieldTitle.Location = New System.Drawing.Point(116, 37)
        Me.txtFieldTitle.Name = "txtFieldTitle"
        Me.txtFieldTitle.Size = New System.Drawing.Size(217, 20)
        Me.txtFieldTitle.TabIndex = 1
        '
        'txtFieldSize
        '
        Me.txtFieldSize.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtFieldSize.CustomFormat = ""
        Me.txtFieldSize.DecimalPlaces = 4
        Me.txtFieldSize.FillColor = System.Drawing.SystemColors.Window
        Me.txtFieldSize.FocusSelect = False
        Me.txtFieldSize.Location = New System.Drawing.Point(116, 63)
        Me.txtFieldSize.MaxValue = 0
        Me.txtFieldSize.MinValue = 0
        Me.txtFieldSize.MoneyFormat = False
        Me.txtFieldSize.MouseIcon = System.Windows.Forms.Cursors.Default
        Me.txtFieldSize.Name = "txtFieldSize"
        Me.txtFieldSize.Size = New System.Drawing.Size(102, 20)
        Me.txtFieldSize.Spin = VALROTIA_Controls.clsControls.SpinType.Right_Spin
        Me.txtFieldSize.SpinChange = 1
        Me.txtFieldSize.TabIndex = 2
        Me.txtFieldSize.TextColor = System.Drawing.SystemColors.WindowText
        Me.txtFieldSize.ToolTip = ""
        Me.txtFieldSize.Value = 0
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(12, 66)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(98, 17)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Size (Inches)"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboFieldSort
        '
        Me.cboFieldSort.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFieldSort.FormattingEnabled = True
        Me.cboFieldSort.Location = New System.Drawing.Point(116, 90)
        Me.cboFieldSort.Name = "cboFieldSort"
        Me.cboFieldSort.Size = New System.Drawing.Size(121, 21)
        Me.cboFieldSort.TabIndex = 3
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(12, 91)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(98, 17)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "Sort"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(12, 118)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(98, 17)
        Me.Label5.TabIndex = 9
        Me.Label5.Text = "Format"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboFieldFormat
        '
        Me.cboFieldFormat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFieldFormat.FormattingEnabled = True
        Me.cboFieldFormat.Location = New System.Drawing.Point(116, 117)
        Me.cboFieldFormat.Name = "cboFieldFormat"
        Me.cboFieldFormat.Size = New System.Drawing.Size(149, 21)
        Me.cboFieldFormat.TabIndex = 4
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(12, 145)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(98, 17)
        Me.Label6.TabIndex = 11
        Me.Label6.Text = "Aggregate"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboFieldAgg
        '
        Me.cboFieldAgg.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFieldAgg.FormattingEnabled = True
        Me.cboFieldAgg.Location = New System.Drawing.Point(116, 144)
        Me.cboFieldAgg.Name = "cboFieldAgg"
        Me.cboFieldAgg.Size = New System.Drawing.Size(102, 21)
        Me.cboFieldAgg.TabIndex = 6
        '
        'cmdClear
        '
        Me.cmdClear.Location = New System.Drawing.Point(271, 118)
        Me.cmdClear.Name = "cmdClear"
        Me.cmdClear.Size = New System.Drawing.Size(42, 20)
        Me.cmdClear.TabIndex = 5
        Me.cmdClear.Text = "Clear"
        Me.cmdClear.UseVisualStyleBackColor = True
        '
        'cmdAggregate
        '
        Me.cmdAggregate.Location = New System.Drawing.Point(224, 145)
        Me.cmdAggregate.Name = "cmdAggregate"
        Me.cmdAggregate.Size = New System.Drawing.Size(42, 20)
        Me.cmdAggregate.TabIndex = 7
        Me.cmdAggregate.Text = "Clear"
        Me.cmdAggregate.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(12, 180)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(118, 17)
        Me.Label7.TabIndex = 14
        Me.Label7.Text = "FILE ATTRIBUTES"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(56, 207)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(98, 17)
        Me.Label8.TabIndex = 16
        Me.Label8.Text = "# of Characters"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtFieldNumChars
        '
        Me.txtFieldNumChars.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtFieldNumChars.CustomFormat = ""
        Me.txtFieldNumChars.DecimalPlaces = 0
        Me.txtFieldNumChars.FillColor = System.Drawing.SystemColors.Window
        Me.txtFieldNumChars.FocusSelect = False
        Me.txtFieldNumChars.Location = New System.Drawing.Point(160, 204)
        Me.txtFieldNumChars.MaxValue = 0
        Me.txtFieldNumChars.MinValue = 0
        Me.txtFieldNumChars.MoneyFormat = False
        Me.txtFieldNumChars.MouseIcon = System.Windows.Forms.Cursors.Default
        Me.txtFieldNumChars.Name = "txtFieldNumChars"
        Me.txtFieldNumChars.Size = New System.Drawing.Size(71, 20)
        Me.txtFieldNumChars.Spin = VALROTIA_Controls.clsControls.SpinType.Right_Spin
        Me.txtFieldNumChars.SpinChange = 1
        Me.txtFieldNumChars.TabIndex = 8
        Me.txtFieldNumChars.TextColor = System.Drawing.SystemColors.WindowText
        Me.txtFieldNumChars.ToolTip = ""
        Me.txtFieldNumChars.Value = 0
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(12, 233)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(142, 17)
        Me.Label9.TabIndex = 18
        Me.Label9.Text = "# of Digits Before Decmical"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtFmtIntDigits
        '
        Me.txtFmtIntDigits.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtFmtIntDigits.CustomFormat = ""
        Me.txtFmtIntDigits.DecimalPlaces = 0
        Me.txtFmtIntDigits.FillColor = System.Drawing.SystemColors.Window
        Me.txtFmtIntDigits.FocusSelect = False
        Me.txtFmtIntDigits.Location = New System.Drawing.Point(160, 230)
        Me.txtFmtIntDigits.MaxValue = 0
        Me.txtFmtIntDigits.MinValue = 0
        Me.txtFmtIntDigits.MoneyFormat = False
        Me.txtFmtIntDigits.MouseIcon = System.Windows.Forms.Cursors.Default
        Me.txtFmtIntDigits.Name = "txtFmtIntDigits"
        Me.txtFmtIntDigits.Size = New System.Drawing.Size(41, 20)
        Me.txtFmtIntDigits.Spin = VALROTIA_Controls.clsControls.SpinType.Right_Spin
        Me.txtFmtIntDigits.SpinChange = 1
        Me.txtFmtIntDigits.TabIndex = 9
        Me.txtFmtIntDigits.TextColor = System.Drawing.SystemColors.WindowText
        Me.txtFmtIntDigits.ToolTip = ""
        Me.txtFmtIntDigits.Value = 0
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(12, 259)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(142, 17)
        Me.Label10.TabIndex = 20
        Me.Label10.Text = "# of Digits After Decmical"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtFmtDecDigits
        '
        Me.txtFmtDecDigits.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtFmtDecDigits.CustomFormat = ""
        Me.txtFmtDecDigits.DecimalPlaces = 0
        Me.txtFmtDecDigits.FillColor = System.Drawing.SystemColors.Window
        Me.txtFmtDecDigits.FocusSelect = False
        Me.txtFmtDecDigits.Location = New System.Drawing.Point(160, 256)
        Me.txtFmtDecDigits.MaxValue = 0
        Me.txtFmtDecDigits.MinValue = 0
        Me.txtFmtDecDigits.MoneyFormat = False
        Me.txtFmtDecDigits.MouseIcon = System.Windows.Forms.Cursors.Default
        Me.txtFmtDecDigits.Name = "txtFmtDecDigits"
        Me.txtFmtDecDigits.Size = New System.Drawing.Size(41, 20)
        Me.txtFmtDecDigits.Spin = VALROTIA_Controls.clsControls.SpinType.Right_Spin
        Me.txtFmtDecDigits.SpinChange = 1
        Me.txtFmtDecDigits.TabIndex = 10
        Me.txtFmtDecDigits.TextColor = System.Drawing.SystemColors.WindowText
        Me.txtFmtDecDigits.ToolTip = ""
        Me.txtFmtDecDigits.Value = 0
        '
        'chkLeadingZeros
        '
        Me.chkLeadingZeros.AutoSize = True
        Me.chkLeadingZeros.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkLeadingZeros.Location = New System.Drawing.Point(80, 282)
        Me.chkLeadingZeros.Name = "chkLeadingZeros"
        Me.chkLeadingZeros.Size = New System.Drawing.Size(94, 17)
        Me.chkLeadingZeros.TabIndex = 11
        Me.chkLeadingZeros.Text = "Leading Zeros"
        Me.chkLeadingZeros.UseVisualStyleBackColor = True
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(95, 320)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(75, 23)
        Me.cmdOK.TabIndex = 12
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(177, 320)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(75, 23)
        Me.cmdCancel.TabIndex = 13
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'frmDisplayFields
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(345, 355)
        Me.ControlBox = False
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.chkLeadingZeros)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.txtFmtDecDigits)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.txtFmtIntDigits)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.txtFieldNumChars)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.cmdAggregate)
        Me.Controls.Add(Me.cmdClear)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.cboFieldAgg)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.cboFieldFormat)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.cboFieldSort)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtFieldSize)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtFieldTitle)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtFieldName)
        Me.Name = "frmDisplayFields"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Properties for Display Field"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtFieldName As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtFieldTitle As System.Windows.Forms.TextBox
    Friend WithEvents txtFieldSize As VALROTIA_Controls.ctlDoubleBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cboFieldSort As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cboFieldFormat As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents cboFieldAgg As System.Windows.Forms.ComboBox
    Friend WithEvents cmdClear As System.Windows.Forms.Button
    Friend WithEvents cmdAggregate As System.Windows.Forms.Button
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtFieldNumChars As VALROTIA_Controls.ctlDoubleBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtFmtIntDigits As VALROTIA_Controls.ctlDoubleBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txtFmtDecDigits As VALROTIA_Controls.ctlDoubleBox
    Friend WithEvents chkLeadingZeros As System.Windows.Forms.CheckBox
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
End Class
