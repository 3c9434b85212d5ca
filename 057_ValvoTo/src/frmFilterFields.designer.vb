<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFilterFields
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
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.chkBegin = New System.Windows.Forms.CheckBox()
        Me.chkEnd = New System.Windows.Forms.CheckBox()
        Me.txtFieldName = New System.Windows.Forms.TextBox()
        Me.Label0 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cboOperation = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cboOperator = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.dteValue = New VBP_Controls.ctlDateBox()
        Me.cmdClear = New System.Windows.Forms.Button()
        Me.cboValue = New System.Windows.Forms.ComboBox()
        Me.dblValue = New VBP_Controls.ctlDoubleBox()
        Me.txtValue = New VBP_Controls.ctlTextBox()
        Me.chkCurrDatePlus = New System.Windows.Forms.CheckBox()
        Me.lkpValue = New VBP_Lookup.ctlLookup()
        Me.SuspendLayout()
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(97, 173)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(75, 23)
        Me.cmdOK.TabIndex = 14
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(179, 172)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(75, 23)
        Me.cmdCancel.TabIndex = 15
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'chkBegin
        '
        Me.chkBegin.AutoSize = True
        Me.chkBegin.Location = New System.Drawing.Point(127, 12)
        Me.chkBegin.Name = "chkBegin"
        Me.chkBegin.Size = New System.Drawing.Size(85, 17)
        Me.chkBegin.TabIndex = 0
        Me.chkBegin.Text = "Begin Group"
        Me.chkBegin.UseVisualStyleBackColor = True
        '
        'chkEnd
        '
        Me.chkEnd.AutoSize = True
        Me.chkEnd.Location = New System.Drawing.Point(127, 140)
        Me.chkEnd.Name = "chkEnd"
        Me.chkEnd.Size = New System.Drawing.Size(77, 17)
        Me.chkEnd.TabIndex = 13
        Me.chkEnd.Text = "End Group"
        Me.chkEnd.UseVisualStyleBackColor = True
        '
        'txtFieldName
        '
        Me.txtFieldName.Location = New System.Drawing.Point(127, 35)
        Me.txtFieldName.Name = "txtFieldName"
        Me.txtFieldName.Size = New System.Drawing.Size(209, 20)
        Me.txtFieldName.TabIndex = 1
        '
        'Label0
        '
        Me.Label0.Location = New System.Drawing.Point(21, 35)
        Me.Label0.Name = "Label0"
        Me.Label0.Size = New System.Drawing.Size(100, 20)
        Me.Label0.TabIndex = 5
        Me.Label0.Text = "Field Name"
        Me.Label0.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(21, 62)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(100, 15)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "Condition"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboOperation
        '
        Me.cboOperation.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboOperation.FormattingEnabled = True
        Me.cboOperation.Location = New System.Drawing.Point(127, 60)
        Me.cboOperation.Name = "cboOperation"
        Me.cboOperation.Size = New System.Drawing.Size(186, 21)
        Me.cboOperation.TabIndex = 2
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(20, 115)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(100, 15)
        Me.Label3.TabIndex = 8
        Me.Label3.Text = "Link Search Criteria"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboOperator
        '
        Me.cboOperator.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboOperator.FormattingEnabled = True
        Me.cboOperator.Location = New System.Drawing.Point(127, 113)
        Me.cboOperator.Name = "cboOperator"
        Me.cboOperator.Size = New System.Drawing.Size(78, 21)
        Me.cboOperator.TabIndex = 11
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(21, 92)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(100, 15)
        Me.Label2.TabIndex = 10
        Me.Label2.Text = "Value"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'dteValue
        '
        Me.dteValue.HourFormat = VBP_Controls.ctlDateBox.HourFormatType.Format12Hour
        Me.dteValue.Location = New System.Drawing.Point(127, 87)
        Me.dteValue.MinuteChange = 0
        Me.dteValue.MouseIcon = System.Windows.Forms.Cursors.IBeam
        Me.dteValue.Name = "dteValue"
        Me.dteValue.SelLength = 0
        Me.dteValue.SelStart = 0
        Me.dteValue.SelText = ""
        Me.dteValue.ShowCentury = True
        Me.dteValue.ShowDateDrop = True
        Me.dteValue.ShowSpinner = False
        Me.dteValue.ShowTime = False
        Me.dteValue.Size = New System.Drawing.Size(95, 20)
        Me.dteValue.TabIndex = 9
        Me.dteValue.ToolTip = ""
        Me.dteValue.UseAMPM = False
        Me.dteValue.Value = #12:00:00 AM#
        '
        'cmdClear
        '
        Me.cmdClear.Location = New System.Drawing.Point(211, 115)
        Me.cmdClear.Name = "cmdClear"
        Me.cmdClear.Size = New System.Drawing.Size(51, 19)
        Me.cmdClear.TabIndex = 12
        Me.cmdClear.Text = "Clear"
        Me.cmdClear.UseVisualStyleBackColor = True
        '
        'cboValue
        '
        Me.cboValue.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboValue.FormattingEnabled = True
        Me.cboValue.Items.AddRange(New Object() {"NO", "YES"})
        Me.cboValue.Location = New System.Drawing.Point(127, 88)
        Me.cboValue.Name = "cboValue"
        Me.cboValue.Size = New System.Drawing.Size(80, 21)
        Me.cboValue.TabIndex = 10
        '
        'dblValue
        '
        Me.dblValue.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.dblValue.CustomFormat = ""
        Me.dblValue.DecimalPlaces = 0
        Me.dblValue.FillColor = System.Drawing.SystemColors.Window
        Me.dblValue.FocusSelect = False
        Me.dblValue.Location = New System.Drawing.Point(128, 88)
        Me.dblValue.MaxValue = 0R
        Me.dblValue.MinValue = 0R
        Me.dblValue.MoneyFormat = False
        Me.dblValue.MouseIcon = System.Windows.Forms.Cursors.Default
        Me.dblValue.Name = "dblValue"
        Me.dblValue.Size = New System.Drawing.Size(76, 21)
        Me.dblValue.Spin = VBP_Controls.clsControls.SpinType.No_Spin
        Me.dblValue.SpinChange = 1.0R
        Me.dblValue.TabIndex = 8
        Me.dblValue.TextColor = System.Drawing.SystemColors.WindowText
        Me.dblValue.ToolTip = ""
        Me.dblValue.Value = 0R
        '
        'txtValue
        '
        Me.txtValue.Alignment = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtValue.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtValue.CaseStyle = VBP_Controls.ctlTextBox.CaseStyleType.MixedCase
        Me.txtValue.CharacterTable = ""
        Me.txtValue.FillChar = "_"
        Me.txtValue.FocusSelect = False
        Me.txtValue.Location = New System.Drawing.Point(127, 88)
        Me.txtValue.Mask = ""
        Me.txtValue.MaskChars = Nothing
        Me.txtValue.MaxCharacters = 0
        Me.txtValue.MaxLength = 0
        Me.txtValue.MultiLine = False
        Me.txtValue.Name = "txtValue"
        Me.txtValue.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtValue.SelLength = 0
        Me.txtValue.SelStart = 0
        Me.txtValue.SelText = ""
        Me.txtValue.Size = New System.Drawing.Size(159, 21)
        Me.txtValue.TabIndex = 4
        Me.txtValue.TextColor = System.Drawing.SystemColors.WindowText
        Me.txtValue.TextLength = 0
        Me.txtValue.TextRaw = ""
        Me.txtValue.ToolTip = ""
        Me.txtValue.UseFillChar = False
        '
        'chkCurrDatePlus
        '
        Me.chkCurrDatePlus.AutoSize = True
        Me.chkCurrDatePlus.Location = New System.Drawing.Point(127, 92)
        Me.chkCurrDatePlus.Name = "chkCurrDatePlus"
        Me.chkCurrDatePlus.Size = New System.Drawing.Size(15, 14)
        Me.chkCurrDatePlus.TabIndex = 3
        Me.chkCurrDatePlus.UseVisualStyleBackColor = True
        Me.chkCurrDatePlus.Visible = False
        '
        'lkpValue
        '
        Me.lkpValue.AllowEdit = False
        Me.lkpValue.Location = New System.Drawing.Point(127, 88)
        Me.lkpValue.Name = "lkpValue"
        Me.lkpValue.SelLength = 0
        Me.lkpValue.SelStart = 0
        Me.lkpValue.SelText = ""
        Me.lkpValue.Size = New System.Drawing.Size(209, 19)
        Me.lkpValue.TabIndex = 5
        Me.lkpValue.TableName = ""
        Me.lkpValue.ToolTip = ""
        Me.lkpValue.UDFLookup = False
        '
        'frmFilterFields
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(348, 208)
        Me.ControlBox = False
        Me.Controls.Add(Me.cmdClear)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cboOperator)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.cboOperation)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label0)
        Me.Controls.Add(Me.txtFieldName)
        Me.Controls.Add(Me.chkEnd)
        Me.Controls.Add(Me.chkBegin)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.chkCurrDatePlus)
        Me.Controls.Add(Me.txtValue)
        Me.Controls.Add(Me.dblValue)
        Me.Controls.Add(Me.dteValue)
        Me.Controls.Add(Me.cboValue)
        Me.Controls.Add(Me.lkpValue)
        Me.Name = "frmFilterFields"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Field Search Properties"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents chkBegin As System.Windows.Forms.CheckBox
    Friend WithEvents chkEnd As System.Windows.Forms.CheckBox
    Friend WithEvents txtFieldName As System.Windows.Forms.TextBox
    Friend WithEvents Label0 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cboOperation As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cboOperator As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents dteValue As VBP_Controls.ctlDateBox
    Friend WithEvents cmdClear As System.Windows.Forms.Button
    Friend WithEvents lkpValue As VBP_Lookup.ctlLookup
    Friend WithEvents cboValue As System.Windows.Forms.ComboBox
    Friend WithEvents dblValue As VBP_Controls.ctlDoubleBox
    Friend WithEvents txtValue As VBP_Controls.ctlTextBox
    Friend WithEvents chkCurrDatePlus As System.Windows.Forms.CheckBox
End Class
