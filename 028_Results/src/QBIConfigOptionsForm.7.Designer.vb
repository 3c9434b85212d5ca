Partial Class QBIConfigOptionsForm
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponentPart4()
        Dim appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        '
        'frmTermsMatch
        '
        Me.frmTermsMatch.Text = "Terms Matching for Invoice Import/Export"

        'cmdQbiTermUnmatch
        '
        Me.cmdQbiTermUnmatch.BackColor = System.Drawing.SystemColors.Control
        Me.cmdQbiTermUnmatch.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdQbiTermUnmatch.Enabled = False
        Me.cmdQbiTermUnmatch.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdQbiTermUnmatch.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdQbiTermUnmatch.Location = New System.Drawing.Point(196, 62)
        Me.cmdQbiTermUnmatch.Name = "cmdQbiTermUnmatch"
        Me.cmdQbiTermUnmatch.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdQbiTermUnmatch.Size = New System.Drawing.Size(75, 23)
        Me.cmdQbiTermUnmatch.TabIndex = 85
        Me.cmdQbiTermUnmatch.Text = "Unmatch"
        Me.cmdQbiTermUnmatch.UseVisualStyleBackColor = True
        '
        'cmdQbiTermMatch
        '
        Me.cmdQbiTermMatch.BackColor = System.Drawing.SystemColors.Control
        Me.cmdQbiTermMatch.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdQbiTermMatch.Enabled = False
        Me.cmdQbiTermMatch.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdQbiTermMatch.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdQbiTermMatch.Location = New System.Drawing.Point(196, 30)
        Me.cmdQbiTermMatch.Name = "cmdQbiTermMatch"
        Me.cmdQbiTermMatch.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdQbiTermMatch.Size = New System.Drawing.Size(75, 23)
        Me.cmdQbiTermMatch.TabIndex = 84
        Me.cmdQbiTermMatch.Text = "Match"
        Me.cmdQbiTermMatch.UseVisualStyleBackColor = True
        '
        'lstQBTerms
        '
        Me.lstQBTerms.BackColor = System.Drawing.SystemColors.Window
        Me.lstQBTerms.Cursor = System.Windows.Forms.Cursors.Default
        Me.lstQBTerms.Enabled = False
        Me.lstQBTerms.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstQBTerms.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lstQBTerms.Items.AddRange(New Object() {" "})
        Me.lstQBTerms.Location = New System.Drawing.Point(282, 14)
        Me.lstQBTerms.Name = "lstQBTerms"
        Me.lstQBTerms.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lstQBTerms.Size = New System.Drawing.Size(118, 95)
        Me.lstQBTerms.TabIndex = 83
        '
        'lstResTerms
        '
        Me.lstResTerms.BackColor = System.Drawing.SystemColors.Window
        Me.lstResTerms.Cursor = System.Windows.Forms.Cursors.Default
        Me.lstResTerms.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstResTerms.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lstResTerms.Items.AddRange(New Object() {" "})
        Me.lstResTerms.Location = New System.Drawing.Point(9, 14)
        Me.lstResTerms.Name = "lstResTerms"
        Me.lstResTerms.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lstResTerms.Size = New System.Drawing.Size(177, 95)
        Me.lstResTerms.TabIndex = 82
        '
        'frmPayTypesMatch
        '
        Me.frmPayTypesMatch.BackColor = System.Drawing.Color.Transparent
        Me.frmPayTypesMatch.Controls.Add(Me.cmdQbiPayTypeUnmatch)
        Me.frmPayTypesMatch.Controls.Add(Me.cmdQbiPayTypeMatch)
        Me.frmPayTypesMatch.Controls.Add(Me.lstQBPayTypes)
        Me.frmPayTypesMatch.Controls.Add(Me.lstResPayTypes)
        Me.frmPayTypesMatch.Controls.Add(Me.cboARAccount)
        Me.frmPayTypesMatch.Controls.Add(Me.dtmLastPayExp)
        Me.frmPayTypesMatch.Controls.Add(Me.Label9)
        Me.frmPayTypesMatch.Controls.Add(Me.Label8)
        Me.frmPayTypesMatch.Controls.Add(Me.Label22)
        Me.frmPayTypesMatch.Controls.Add(Me.Label23)
        Me.frmPayTypesMatch.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frmPayTypesMatch.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frmPayTypesMatch.Location = New System.Drawing.Point(8, 276)
        Me.frmPayTypesMatch.Name = "frmPayTypesMatch"
        Me.frmPayTypesMatch.Padding = New System.Windows.Forms.Padding(0)
        Me.frmPayTypesMatch.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.frmPayTypesMatch.Size = New System.Drawing.Size(698, 120)
        Me.frmPayTypesMatch.TabIndex = 86
        Me.frmPayTypesMatch.TabStop = False
        Me.frmPayTypesMatch.Text = "Payments Export"
        '
        'cmdQbiPayTypeUnmatch
        '
        Me.cmdQbiPayTypeUnmatch.BackColor = System.Drawing.SystemColors.Control
        Me.cmdQbiPayTypeUnmatch.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdQbiPayTypeUnmatch.Enabled = False
        Me.cmdQbiPayTypeUnmatch.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdQbiPayTypeUnmatch.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdQbiPayTypeUnmatch.Location = New System.Drawing.Point(475, 71)
        Me.cmdQbiPayTypeUnmatch.Name = "cmdQbiPayTypeUnmatch"
        Me.cmdQbiPayTypeUnmatch.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdQbiPayTypeUnmatch.Size = New System.Drawing.Size(75, 23)
        Me.cmdQbiPayTypeUnmatch.TabIndex = 91
        Me.cmdQbiPayTypeUnmatch.Text = "Unmatch"
        Me.cmdQbiPayTypeUnmatch.UseVisualStyleBackColor = True
        '
        'cmdQbiPayTypeMatch
        '
        Me.cmdQbiPayTypeMatch.BackColor = System.Drawing.SystemColors.Control
        Me.cmdQbiPayTypeMatch.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdQbiPayTypeMatch.Enabled = False
        Me.cmdQbiPayTypeMatch.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdQbiPayTypeMatch.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdQbiPayTypeMatch.Location = New System.Drawing.Point(476, 39)
        Me.cmdQbiPayTypeMatch.Name = "cmdQbiPayTypeMatch"
        Me.cmdQbiPayTypeMatch.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdQbiPayTypeMatch.Size = New System.Drawing.Size(75, 23)
        Me.cmdQbiPayTypeMatch.TabIndex = 90
        Me.cmdQbiPayTypeMatch.Text = "Match"
        Me.cmdQbiPayTypeMatch.UseVisualStyleBackColor = True
        '
        'lstQBPayTypes
        '
        Me.lstQBPayTypes.BackColor = System.Drawing.SystemColors.Window
        Me.lstQBPayTypes.Cursor = System.Windows.Forms.Cursors.Default
        Me.lstQBPayTypes.Enabled = False
        Me.lstQBPayTypes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstQBPayTypes.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lstQBPayTypes.Items.AddRange(New Object() {" "})
        Me.lstQBPayTypes.Location = New System.Drawing.Point(563, 23)
        Me.lstQBPayTypes.Name = "lstQBPayTypes"
        Me.lstQBPayTypes.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lstQBPayTypes.Size = New System.Drawing.Size(116, 82)
        Me.lstQBPayTypes.TabIndex = 89
        '
        'lstResPayTypes
        '
        Me.lstResPayTypes.BackColor = System.Drawing.SystemColors.Window
        Me.lstResPayTypes.Cursor = System.Windows.Forms.Cursors.Default
        Me.lstResPayTypes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstResPayTypes.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lstResPayTypes.Items.AddRange(New Object() {" "})
        Me.lstResPayTypes.Location = New System.Drawing.Point(247, 24)
        Me.lstResPayTypes.Name = "lstResPayTypes"
        Me.lstResPayTypes.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lstResPayTypes.Size = New System.Drawing.Size(220, 82)
        Me.lstResPayTypes.TabIndex = 88
        '
        'cboARAccount
        '
        Me.cboARAccount.BackColor = System.Drawing.SystemColors.Window
        Me.cboARAccount.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboARAccount.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboARAccount.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboARAccount.Location = New System.Drawing.Point(13, 86)
        Me.cboARAccount.Name = "cboARAccount"
        Me.cboARAccount.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboARAccount.Size = New System.Drawing.Size(150, 21)
        Me.cboARAccount.TabIndex = 87
        '
        'dtmLastPayExp
        '
        Me.dtmLastPayExp.HourFormat = VBP_Controls.ctlDateBox.HourFormatType.Format12Hour
        Me.dtmLastPayExp.Location = New System.Drawing.Point(13, 39)
        Me.dtmLastPayExp.MinuteChange = 0
        Me.dtmLastPayExp.MouseIcon = System.Windows.Forms.Cursors.IBeam
        Me.dtmLastPayExp.Name = "dtmLastPayExp"
        Me.dtmLastPayExp.SelLength = 0
        Me.dtmLastPayExp.SelStart = 0
        Me.dtmLastPayExp.SelText = ""
        Me.dtmLastPayExp.ShowCentury = True
        Me.dtmLastPayExp.ShowDateDrop = True
        Me.dtmLastPayExp.ShowSpinner = True
        Me.dtmLastPayExp.ShowTime = False
        Me.dtmLastPayExp.Size = New System.Drawing.Size(84, 20)
        Me.dtmLastPayExp.TabIndex = 92
        Me.dtmLastPayExp.ToolTip = ""
        Me.dtmLastPayExp.UseAMPM = False
        Me.dtmLastPayExp.Value = New Date(CType(0, Long))
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label9.Location = New System.Drawing.Point(8, 71)
        Me.Label9.Name = "Label9"
        Me.Label9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label9.Size = New System.Drawing.Size(103, 15)
        Me.Label9.TabIndex = 96
        Me.Label9.Text = "AR Account to use"
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label8.Location = New System.Drawing.Point(9, 24)
        Me.Label8.Name = "Label8"
        Me.Label8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label8.Size = New System.Drawing.Size(92, 15)
        Me.Label8.TabIndex = 95
        Me.Label8.Text = " Last exported on"
        '
        'Label22
        '
        Me.Label22.BackColor = System.Drawing.Color.Transparent
        Me.Label22.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label22.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label22.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label22.Location = New System.Drawing.Point(560, 10)
        Me.Label22.Name = "Label22"
        Me.Label22.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label22.Size = New System.Drawing.Size(103, 15)
        Me.Label22.TabIndex = 94
        Me.Label22.Text = "QB Payment Types"
        '
        'Label23
        '
        Me.Label23.BackColor = System.Drawing.Color.Transparent
        Me.Label23.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label23.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label23.Location = New System.Drawing.Point(276, 10)
        Me.Label23.Name = "Label23"
        Me.Label23.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label23.Size = New System.Drawing.Size(168, 15)
        Me.Label23.TabIndex = 93
        Me.Label23.Text = "Results -> QB Payment types"
        '
        'Frame8
        '
        Me.Frame8.BackColor = System.Drawing.Color.Transparent
        Me.Frame8.Controls.Add(Me.cboPiDfltPayType)
        Me.Frame8.Controls.Add(Me.dtmLastPayImp)
        Me.Frame8.Controls.Add(Me.Label18)
        Me.Frame8.Controls.Add(Me.Label21)
        Me.Frame8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame8.Location = New System.Drawing.Point(8, 169)
        Me.Frame8.Name = "Frame8"
        Me.Frame8.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame8.Size = New System.Drawing.Size(270, 99)
        Me.Frame8.TabIndex = 97
        Me.Frame8.TabStop = False
        Me.Frame8.Text = "Payments Import"
        '
        'cboPiDfltPayType
        '
        Me.cboPiDfltPayType.BackColor = System.Drawing.SystemColors.Window
        Me.cboPiDfltPayType.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboPiDfltPayType.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboPiDfltPayType.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboPiDfltPayType.Items.AddRange(New Object() {" "})
        Me.cboPiDfltPayType.Location = New System.Drawing.Point(12, 66)
        Me.cboPiDfltPayType.Name = "cboPiDfltPayType"
        Me.cboPiDfltPayType.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboPiDfltPayType.Size = New System.Drawing.Size(237, 21)
        Me.cboPiDfltPayType.TabIndex = 98
        '
        'dtmLastPayImp
        '
        Me.dtmLastPayImp.HourFormat = VBP_Controls.ctlDateBox.HourFormatType.Format12Hour
        Me.dtmLastPayImp.Location = New System.Drawing.Point(105, 23)
        Me.dtmLastPayImp.MinuteChange = 0
        Me.dtmLastPayImp.MouseIcon = System.Windows.Forms.Cursors.IBeam
        Me.dtmLastPayImp.Name = "dtmLastPayImp"
        Me.dtmLastPayImp.SelLength = 0
        Me.dtmLastPayImp.SelStart = 0
        Me.dtmLastPayImp.SelText = ""
        Me.dtmLastPayImp.ShowCentury = True
        Me.dtmLastPayImp.ShowDateDrop = True
        Me.dtmLastPayImp.ShowSpinner = True
        Me.dtmLastPayImp.ShowTime = False
        Me.dtmLastPayImp.Size = New System.Drawing.Size(84, 20)
        Me.dtmLastPayImp.TabIndex = 99
        Me.dtmLastPayImp.ToolTip = ""
        Me.dtmLastPayImp.UseAMPM = False
        Me.dtmLastPayImp.Value = New Date(CType(0, Long))
        '
        'Label18
        '
        Me.Label18.BackColor = System.Drawing.Color.Transparent
        Me.Label18.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label18.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label18.Location = New System.Drawing.Point(11, 24)
        Me.Label18.Name = "Label18"
        Me.Label18.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label18.Size = New System.Drawing.Size(92, 16)
        Me.Label18.TabIndex = 101
        Me.Label18.Text = " Last imported on"
        '
        'Label21
        '
        Me.Label21.BackColor = System.Drawing.Color.Transparent
        Me.Label21.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label21.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label21.Location = New System.Drawing.Point(12, 48)
        Me.Label21.Name = "Label21"
        Me.Label21.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label21.Size = New System.Drawing.Size(247, 15)
        Me.Label21.TabIndex = 100
        Me.Label21.Text = "Results Payment Type to use if not specified in QB"
        '
        'Frame5
        '
        Me.Frame5.BackColor = System.Drawing.Color.Transparent
        Me.Frame5.Controls.Add(Me.chkWeightIntoMemo)
        Me.Frame5.Controls.Add(Me.cboQBDisc)
        Me.Frame5.Controls.Add(Me.dtmLastInvExp)
        Me.Frame5.Controls.Add(Me.Label15)
        Me.Frame5.Controls.Add(Me._Label12_15)
        Me.Frame5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame5.Location = New System.Drawing.Point(8, 12)
        Me.Frame5.Name = "Frame5"
        Me.Frame5.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame5.Size = New System.Drawing.Size(270, 87)
        Me.Frame5.TabIndex = 102
        Me.Frame5.TabStop = False
        Me.Frame5.Text = "Invoice Export"
        '
        'chkWeightIntoMemo
        '
        Me.chkWeightIntoMemo.BackColor = System.Drawing.Color.Transparent
        Me.chkWeightIntoMemo.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkWeightIntoMemo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkWeightIntoMemo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkWeightIntoMemo.Location = New System.Drawing.Point(16, 64)
        Me.chkWeightIntoMemo.Name = "chkWeightIntoMemo"
        Me.chkWeightIntoMemo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkWeightIntoMemo.Size = New System.Drawing.Size(233, 17)
        Me.chkWeightIntoMemo.TabIndex = 151
        Me.chkWeightIntoMemo.TabStop = False
        Me.chkWeightIntoMemo.Text = "Put Weight into Memo"
        Me.chkWeightIntoMemo.UseVisualStyleBackColor = False
        '
        'cboQBDisc
        '
        Me.cboQBDisc.BackColor = System.Drawing.SystemColors.Window
        Me.cboQBDisc.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboQBDisc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboQBDisc.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboQBDisc.Location = New System.Drawing.Point(106, 39)
        Me.cboQBDisc.Name = "cboQBDisc"
        Me.cboQBDisc.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboQBDisc.Size = New System.Drawing.Size(160, 21)
        Me.cboQBDisc.TabIndex = 103
        '
        'dtmLastInvExp
        '
        Me.dtmLastInvExp.HourFormat = VBP_Controls.ctlDateBox.HourFormatType.Format12Hour
        Me.dtmLastInvExp.Location = New System.Drawing.Point(106, 16)
        Me.dtmLastInvExp.MinuteChange = 0
        Me.dtmLastInvExp.MouseIcon = System.Windows.Forms.Cursors.IBeam
        Me.dtmLastInvExp.Name = "dtmLastInvExp"
        Me.dtmLastInvExp.SelLength = 0
        Me.dtmLastInvExp.SelStart = 0
        Me.dtmLastInvExp.SelText = ""
        Me.dtmLastInvExp.ShowCentury = True
        Me.dtmLastInvExp.ShowDateDrop = True
        Me.dtmLastInvExp.ShowSpinner = True
        Me.dtmLastInvExp.ShowTime = True
        Me.dtmLastInvExp.Size = New System.Drawing.Size(160, 20)
        Me.dtmLastInvExp.TabIndex = 104
        Me.dtmLastInvExp.ToolTip = ""
        Me.dtmLastInvExp.UseAMPM = True
        Me.dtmLastInvExp.Value = New Date(CType(0, Long))
        '
        'Label15
        '
        Me.Label15.BackColor = System.Drawing.Color.Transparent
        Me.Label15.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label15.Location = New System.Drawing.Point(11, 18)
        Me.Label15.Name = "Label15"
        Me.Label15.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label15.Size = New System.Drawing.Size(92, 15)
        Me.Label15.TabIndex = 106
        Me.Label15.Text = " Last exported on"
        '
        '_Label12_15
        '
        Me._Label12_15.BackColor = System.Drawing.Color.Transparent
        Me._Label12_15.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label12_15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Label12_15.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Label12_15.Location = New System.Drawing.Point(8, 41)
        Me._Label12_15.Name = "_Label12_15"
        Me._Label12_15.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label12_15.Size = New System.Drawing.Size(94, 16)
        Me._Label12_15.TabIndex = 105
        Me._Label12_15.Text = "QB Discount Item Account"
        Me._Label12_15.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Frame6
        '
        Me.Frame6.BackColor = System.Drawing.Color.Transparent
        Me.Frame6.Controls.Add(Me.dtmLastInvImp)
        Me.Frame6.Controls.Add(Me.Label16)
        Me.Frame6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame6.Location = New System.Drawing.Point(8, 106)
        Me.Frame6.Name = "Frame6"
        Me.Frame6.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame6.Size = New System.Drawing.Size(270, 55)
        Me.Frame6.TabIndex = 107
        Me.Frame6.TabStop = False
        Me.Frame6.Text = "Invoice Import"
        '
        'dtmLastInvImp
        '
        Me.dtmLastInvImp.HourFormat = VBP_Controls.ctlDateBox.HourFormatType.Format12Hour
        Me.dtmLastInvImp.Location = New System.Drawing.Point(106, 22)
        Me.dtmLastInvImp.MinuteChange = 0
        Me.dtmLastInvImp.MouseIcon = System.Windows.Forms.Cursors.IBeam
        Me.dtmLastInvImp.Name = "dtmLastInvImp"
        Me.dtmLastInvImp.SelLength = 0
        Me.dtmLastInvImp.SelStart = 0
        Me.dtmLastInvImp.SelText = ""
        Me.dtmLastInvImp.ShowCentury = True
        Me.dtmLastInvImp.ShowDateDrop = True
        Me.dtmLastInvImp.ShowSpinner = True
        Me.dtmLastInvImp.ShowTime = False
        Me.dtmLastInvImp.Size = New System.Drawing.Size(84, 20)
        Me.dtmLastInvImp.TabIndex = 110
        Me.dtmLastInvImp.ToolTip = ""
        Me.dtmLastInvImp.UseAMPM = False
        Me.dtmLastInvImp.Value = New Date(CType(0, Long))
        '
        'Label16
        '
        Me.Label16.BackColor = System.Drawing.Color.Transparent
        Me.Label16.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label16.Location = New System.Drawing.Point(10, 22)
        Me.Label16.Name = "Label16"
        Me.Label16.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label16.Size = New System.Drawing.Size(92, 15)
        Me.Label16.TabIndex = 109
        Me.Label16.Text = " Last imported on"
        '
        'frmSalesRepMatch
        '
        Me.frmSalesRepMatch.BackColor = System.Drawing.Color.Transparent
        Me.frmSalesRepMatch.Controls.Add(Me.cmdQbiSRUnmatch)
        Me.frmSalesRepMatch.Controls.Add(Me.cmdQbiSRMatch)
        Me.frmSalesRepMatch.Controls.Add(Me.lstQBSalesReps)
        Me.frmSalesRepMatch.Controls.Add(Me.lstResSalesReps)
        Me.frmSalesRepMatch.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frmSalesRepMatch.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frmSalesRepMatch.Location = New System.Drawing.Point(287, 12)
        Me.frmSalesRepMatch.Name = "frmSalesRepMatch"
        Me.frmSalesRepMatch.Padding = New System.Windows.Forms.Padding(0)
        Me.frmSalesRepMatch.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.frmSalesRepMatch.Size = New System.Drawing.Size(419, 123)
        Me.frmSalesRepMatch.TabIndex = 110
        Me.frmSalesRepMatch.TabStop = False
        Me.frmSalesRepMatch.Text = "Sales Rep Matching for Invoice Import/Export"
        '
        'cmdQbiSRUnmatch
        '
        Me.cmdQbiSRUnmatch.BackColor = System.Drawing.SystemColors.Control
        Me.cmdQbiSRUnmatch.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdQbiSRUnmatch.Enabled = False
        Me.cmdQbiSRUnmatch.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdQbiSRUnmatch.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdQbiSRUnmatch.Location = New System.Drawing.Point(194, 64)
        Me.cmdQbiSRUnmatch.Name = "cmdQbiSRUnmatch"
        Me.cmdQbiSRUnmatch.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdQbiSRUnmatch.Size = New System.Drawing.Size(75, 23)
        Me.cmdQbiSRUnmatch.TabIndex = 114
        Me.cmdQbiSRUnmatch.Text = "Unmatch"
        Me.cmdQbiSRUnmatch.UseVisualStyleBackColor = True
        '
        'cmdQbiSRMatch
        '
        Me.cmdQbiSRMatch.BackColor = System.Drawing.SystemColors.Control
        Me.cmdQbiSRMatch.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdQbiSRMatch.Enabled = False
        Me.cmdQbiSRMatch.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdQbiSRMatch.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdQbiSRMatch.Location = New System.Drawing.Point(195, 31)
        Me.cmdQbiSRMatch.Name = "cmdQbiSRMatch"
        Me.cmdQbiSRMatch.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdQbiSRMatch.Size = New System.Drawing.Size(75, 23)
        Me.cmdQbiSRMatch.TabIndex = 113
        Me.cmdQbiSRMatch.Text = "Match"
        Me.cmdQbiSRMatch.UseVisualStyleBackColor = True
        '
        'lstQBSalesReps
        '
        Me.lstQBSalesReps.BackColor = System.Drawing.SystemColors.Window
        Me.lstQBSalesReps.Cursor = System.Windows.Forms.Cursors.Default
        Me.lstQBSalesReps.Enabled = False
        Me.lstQBSalesReps.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstQBSalesReps.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lstQBSalesReps.Items.AddRange(New Object() {" "})
        Me.lstQBSalesReps.Location = New System.Drawing.Point(282, 15)
        Me.lstQBSalesReps.Name = "lstQBSalesReps"
        Me.lstQBSalesReps.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lstQBSalesReps.Size = New System.Drawing.Size(116, 95)
        Me.lstQBSalesReps.TabIndex = 112
        '
        'lstResSalesReps
        '
        Me.lstResSalesReps.BackColor = System.Drawing.SystemColors.Window
        Me.lstResSalesReps.Cursor = System.Windows.Forms.Cursors.Default
        Me.lstResSalesReps.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstResSalesReps.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lstResSalesReps.Items.AddRange(New Object() {" "})
        Me.lstResSalesReps.Location = New System.Drawing.Point(8, 15)
        Me.lstResSalesReps.Name = "lstResSalesReps"
        Me.lstResSalesReps.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lstResSalesReps.Size = New System.Drawing.Size(177, 95)
        Me.lstResSalesReps.TabIndex = 111
        '
        '_SSTab_Options_TabPage3
        '
        Me._SSTab_Options_TabPage3.BackColor = System.Drawing.Color.Transparent
        Me._SSTab_Options_TabPage3.Controls.Add(Me.frmContTypeCheck)
        Me._SSTab_Options_TabPage3.Controls.Add(Me.GroupBox1)
        Me._SSTab_Options_TabPage3.Controls.Add(Me.Frame14)
        Me._SSTab_Options_TabPage3.Controls.Add(Me.FraImportInfo)
        Me._SSTab_Options_TabPage3.Controls.Add(Me.Frame17)
        Me._SSTab_Options_TabPage3.Controls.Add(Me.Frame16)
        Me._SSTab_Options_TabPage3.Location = New System.Drawing.Point(4, 22)
        Me._SSTab_Options_TabPage3.Name = "_SSTab_Options_TabPage3"
        Me._SSTab_Options_TabPage3.Size = New System.Drawing.Size(770, 494)
        Me._SSTab_Options_TabPage3.TabIndex = 3
        Me._SSTab_Options_TabPage3.Text = "Timesheet, SO, PO, Quote && Misc"
        Me._SSTab_Options_TabPage3.UseVisualStyleBackColor = True
        '
        'frmContTypeCheck
        '
        Me.frmContTypeCheck.Controls.Add(Me.chkValidateTypePO)
        Me.frmContTypeCheck.Controls.Add(Me.chkValidateTypeProjSlsOrdInv)
        Me.frmContTypeCheck.Controls.Add(Me.chkValidateTypeOppQuote)
        Me.frmContTypeCheck.Location = New System.Drawing.Point(7, 447)
        Me.frmContTypeCheck.Name = "frmContTypeCheck"
        Me.frmContTypeCheck.Size = New System.Drawing.Size(739, 42)
        Me.frmContTypeCheck.TabIndex = 164
        Me.frmContTypeCheck.TabStop = False
        Me.frmContTypeCheck.Text = "Check Contact Type when Saving:"
        '
        'chkValidateTypePO
        '
        Me.chkValidateTypePO.BackColor = System.Drawing.Color.Transparent
        Me.chkValidateTypePO.Checked = True
        Me.chkValidateTypePO.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkValidateTypePO.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkValidateTypePO.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkValidateTypePO.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkValidateTypePO.Location = New System.Drawing.Point(521, 19)
        Me.chkValidateTypePO.Name = "chkValidateTypePO"
        Me.chkValidateTypePO.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkValidateTypePO.Size = New System.Drawing.Size(191, 17)
        Me.chkValidateTypePO.TabIndex = 13
        Me.chkValidateTypePO.TabStop = False
        Me.chkValidateTypePO.Text = "Purchase Orders for valid Vendor"
        Me.chkValidateTypePO.UseVisualStyleBackColor = False
        '
        'chkValidateTypeProjSlsOrdInv
        '
        Me.chkValidateTypeProjSlsOrdInv.BackColor = System.Drawing.Color.Transparent
        Me.chkValidateTypeProjSlsOrdInv.Checked = True
        Me.chkValidateTypeProjSlsOrdInv.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkValidateTypeProjSlsOrdInv.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkValidateTypeProjSlsOrdInv.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkValidateTypeProjSlsOrdInv.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkValidateTypeProjSlsOrdInv.Location = New System.Drawing.Point(228, 19)
        Me.chkValidateTypeProjSlsOrdInv.Name = "chkValidateTypeProjSlsOrdInv"
        Me.chkValidateTypeProjSlsOrdInv.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkValidateTypeProjSlsOrdInv.Size = New System.Drawing.Size(287, 17)
        Me.chkValidateTypeProjSlsOrdInv.TabIndex = 12
        Me.chkValidateTypeProjSlsOrdInv.TabStop = False
        Me.chkValidateTypeProjSlsOrdInv.Text = "Projects, Sales Orders && Invoices for valid Customer"
        Me.chkValidateTypeProjSlsOrdInv.UseVisualStyleBackColor = False
        '
        'chkValidateTypeOppQuote
        '
        Me.chkValidateTypeOppQuote.BackColor = System.Drawing.Color.Transparent
        Me.chkValidateTypeOppQuote.Checked = True
        Me.chkValidateTypeOppQuote.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkValidateTypeOppQuote.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkValidateTypeOppQuote.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkValidateTypeOppQuote.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkValidateTypeOppQuote.Location = New System.Drawing.Point(6, 19)
        Me.chkValidateTypeOppQuote.Name = "chkValidateTypeOppQuote"
        Me.chkValidateTypeOppQuote.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkValidateTypeOppQuote.Size = New System.Drawing.Size(216, 17)
        Me.chkValidateTypeOppQuote.TabIndex = 11
        Me.chkValidateTypeOppQuote.TabStop = False
        Me.chkValidateTypeOppQuote.Text = "Sales Opps && Quotes for valid Customer"
        Me.chkValidateTypeOppQuote.UseVisualStyleBackColor = False
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox1.Controls.Add(Me.Label34)
        Me.GroupBox1.Controls.Add(Me.chkImportContactNotes)
        Me.GroupBox1.Controls.Add(Me.chkExportContactNotes)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox1.Location = New System.Drawing.Point(368, 202)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(0)
        Me.GroupBox1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox1.Size = New System.Drawing.Size(336, 109)
        Me.GroupBox1.TabIndex = 163
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Contacts & Associates Notes Options"
        '
        'Label34
        '
        Me.Label34.BackColor = System.Drawing.Color.Transparent
        Me.Label34.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label34.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label34.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label34.Location = New System.Drawing.Point(10, 60)
        Me.Label34.Name = "Label34"
        Me.Label34.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label34.Size = New System.Drawing.Size(318, 32)
        Me.Label34.TabIndex = 2
        Me.Label34.Text = "Note:  If the Notes in QB or Results is shorter (has less characters) than the co" &
    "rresponding Note, the longer Note will be preserved."
        '
        'chkImportContactNotes
        '
        Me.chkImportContactNotes.BackColor = System.Drawing.Color.Transparent
        Me.chkImportContactNotes.Checked = True
        Me.chkImportContactNotes.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkImportContactNotes.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkImportContactNotes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkImportContactNotes.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkImportContactNotes.Location = New System.Drawing.Point(13, 37)
        Me.chkImportContactNotes.Name = "chkImportContactNotes"
        Me.chkImportContactNotes.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkImportContactNotes.Size = New System.Drawing.Size(305, 17)
        Me.chkImportContactNotes.TabIndex = 1
        Me.chkImportContactNotes.TabStop = False
        Me.chkImportContactNotes.Text = "Import QB Notes into Results Contact Notes"
        Me.chkImportContactNotes.UseVisualStyleBackColor = False
        '
        'chkExportContactNotes
        '
        Me.chkExportContactNotes.BackColor = System.Drawing.Color.Transparent
        Me.chkExportContactNotes.Checked = True
        Me.chkExportContactNotes.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkExportContactNotes.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkExportContactNotes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkExportContactNotes.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkExportContactNotes.Location = New System.Drawing.Point(13, 16)
        Me.chkExportContactNotes.Name = "chkExportContactNotes"
        Me.chkExportContactNotes.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkExportContactNotes.Size = New System.Drawing.Size(315, 17)
        Me.chkExportContactNotes.TabIndex = 0
        Me.chkExportContactNotes.TabStop = False
        Me.chkExportContactNotes.Text = "Export Results Contact Notes to QB"
        Me.chkExportContactNotes.UseVisualStyleBackColor = False
        '
        'Frame14
        '
        Me.Frame14.BackColor = System.Drawing.Color.Transparent
        Me.Frame14.Controls.Add(Me.cboQBWageType3)
        Me.Frame14.Controls.Add(Me.cboServiceItem2)
        Me.Frame14.Controls.Add(Me.cbTimeUsedForPayroll)
        Me.Frame14.Controls.Add(Me._Label12_19)
        Me.Frame14.Controls.Add(Me._Label12_18)
        Me.Frame14.Controls.Add(Me._Label12_20)
        Me.Frame14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame14.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame14.Location = New System.Drawing.Point(8, 13)
        Me.Frame14.Name = "Frame14"
        Me.Frame14.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame14.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame14.Size = New System.Drawing.Size(696, 69)
        Me.Frame14.TabIndex = 115
        Me.Frame14.TabStop = False
        Me.Frame14.Text = "Timesheet Defaults"
        '
        'cboQBWageType3
        '
        appearance7.BackColor = System.Drawing.Color.White
        Me.cboQBWageType3.Appearance = appearance7
        Me.cboQBWageType3.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.cboQBWageType3.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Me.cboQBWageType3.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.cboQBWageType3.DisplayLayout.MaxColScrollRegions = 1
        Me.cboQBWageType3.DisplayLayout.MaxRowScrollRegions = 1
        Me.cboQBWageType3.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.cboQBWageType3.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.cboQBWageType3.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect
        Me.cboQBWageType3.DisplayLayout.Override.CellPadding = 0
        Me.cboQBWageType3.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortSingle
        Me.cboQBWageType3.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.Standard
        Me.cboQBWageType3.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Me.cboQBWageType3.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.cboQBWageType3.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.cboQBWageType3.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.cboQBWageType3.DropDownStyle = Infragistics.Win.UltraWinGrid.UltraComboStyle.DropDownList
        Me.cboQBWageType3.Location = New System.Drawing.Point(151, 12)
        Me.cboQBWageType3.MaxLength = 0
        Me.cboQBWageType3.Name = "cboQBWageType3"
        Me.cboQBWageType3.Size = New System.Drawing.Size(193, 22)
        Me.cboQBWageType3.TabIndex = 172
        '
        'cboServiceItem2
        '
        appearance8.BackColor = System.Drawing.Color.White
        Me.cboServiceItem2.Appearance = appearance8
        Me.cboServiceItem2.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.cboServiceItem2.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Me.cboServiceItem2.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.cboServiceItem2.DisplayLayout.MaxColScrollRegions = 1
        Me.cboServiceItem2.DisplayLayout.MaxRowScrollRegions = 1
        Me.cboServiceItem2.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.cboServiceItem2.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.cboServiceItem2.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect
        Me.cboServiceItem2.DisplayLayout.Override.CellPadding = 0
        Me.cboServiceItem2.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortSingle
        Me.cboServiceItem2.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.Standard
        Me.cboServiceItem2.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Me.cboServiceItem2.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.cboServiceItem2.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.cboServiceItem2.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.cboServiceItem2.DropDownStyle = Infragistics.Win.UltraWinGrid.UltraComboStyle.DropDownList
        Me.cboServiceItem2.Location = New System.Drawing.Point(151, 37)
        Me.cboServiceItem2.MaxLength = 0
        Me.cboServiceItem2.Name = "cboServiceItem2"
        Me.cboServiceItem2.Size = New System.Drawing.Size(193, 22)
        Me.cboServiceItem2.TabIndex = 171
        '
        'cbTimeUsedForPayroll
        '
        Me.cbTimeUsedForPayroll.BackColor = System.Drawing.Color.Transparent
        Me.cbTimeUsedForPayroll.Checked = True
        Me.cbTimeUsedForPayroll.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbTimeUsedForPayroll.Cursor = System.Windows.Forms.Cursors.Default
        Me.cbTimeUsedForPayroll.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTimeUsedForPayroll.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cbTimeUsedForPayroll.Location = New System.Drawing.Point(373, 16)
        Me.cbTimeUsedForPayroll.Name = "cbTimeUsedForPayroll"
        Me.cbTimeUsedForPayroll.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cbTimeUsedForPayroll.Size = New System.Drawing.Size(235, 17)
        Me.cbTimeUsedForPayroll.TabIndex = 166
        Me.cbTimeUsedForPayroll.TabStop = False
        Me.cbTimeUsedForPayroll.Text = "Timesheets are used for Payroll in QB"
        Me.cbTimeUsedForPayroll.UseVisualStyleBackColor = False
        '
        '_Label12_19
        '
        Me._Label12_19.BackColor = System.Drawing.Color.Transparent
        Me._Label12_19.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label12_19.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Label12_19.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Label12_19.Location = New System.Drawing.Point(16, 18)
        Me._Label12_19.Name = "_Label12_19"
        Me._Label12_19.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label12_19.Size = New System.Drawing.Size(138, 16)
        Me._Label12_19.TabIndex = 165
        Me._Label12_19.Text = "Default Payroll Wage Type"
        '
        '_Label12_18
        '
        Me._Label12_18.BackColor = System.Drawing.Color.Transparent
        Me._Label12_18.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label12_18.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Label12_18.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Label12_18.Location = New System.Drawing.Point(16, 42)
        Me._Label12_18.Name = "_Label12_18"
        Me._Label12_18.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label12_18.Size = New System.Drawing.Size(122, 16)
        Me._Label12_18.TabIndex = 164
        Me._Label12_18.Text = "Default Service Item"
        '
        '_Label12_20
        '
        Me._Label12_20.BackColor = System.Drawing.Color.Transparent
        Me._Label12_20.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label12_20.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Label12_20.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Label12_20.Location = New System.Drawing.Point(350, 37)
        Me._Label12_20.Name = "_Label12_20"
        Me._Label12_20.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label12_20.Size = New System.Drawing.Size(184, 32)
        Me._Label12_20.TabIndex = 163
        Me._Label12_20.Text = "(<none> means each billable activity must specify its own service item)"
        '
        'FraImportInfo
        '
        Me.FraImportInfo.BackColor = System.Drawing.Color.Transparent
        Me.FraImportInfo.Controls.Add(Me.cbTimeInclNotes)
        Me.FraImportInfo.Controls.Add(Me.cbTimeExclRecID)
        Me.FraImportInfo.Controls.Add(Me.cbDoEmployees)
        Me.FraImportInfo.Controls.Add(Me.chkExcludeN)
        Me.FraImportInfo.Controls.Add(Me.chkDoVendorHours)
        Me.FraImportInfo.Controls.Add(Me.chkOnlyNon0)
        Me.FraImportInfo.Controls.Add(Me.chkOnlyPublic)
        Me.FraImportInfo.Controls.Add(Me.chkOnlyCompleted)
        Me.FraImportInfo.Controls.Add(Me.cboDuration)
        Me.FraImportInfo.Controls.Add(Me.chkOnlyApproved)
        Me.FraImportInfo.Controls.Add(Me.cbDoVendors)
        Me.FraImportInfo.Controls.Add(Me.dtmStartDate)
        Me.FraImportInfo.Controls.Add(Me.lblStarting)
        Me.FraImportInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FraImportInfo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FraImportInfo.Location = New System.Drawing.Point(8, 86)
        Me.FraImportInfo.Name = "FraImportInfo"
        Me.FraImportInfo.Padding = New System.Windows.Forms.Padding(0)
        Me.FraImportInfo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FraImportInfo.Size = New System.Drawing.Size(696, 113)
        Me.FraImportInfo.TabIndex = 131
        Me.FraImportInfo.TabStop = False
        Me.FraImportInfo.Text = "Timesheet Record selection and Processing Defaults"
        '
        'cbTimeInclNotes
        '
        Me.cbTimeInclNotes.BackColor = System.Drawing.Color.Transparent
        Me.cbTimeInclNotes.Checked = True
        Me.cbTimeInclNotes.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbTimeInclNotes.Cursor = System.Windows.Forms.Cursors.Default
        Me.cbTimeInclNotes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTimeInclNotes.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cbTimeInclNotes.Location = New System.Drawing.Point(439, 63)
        Me.cbTimeInclNotes.Name = "cbTimeInclNotes"
        Me.cbTimeInclNotes.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cbTimeInclNotes.Size = New System.Drawing.Size(226, 17)
        Me.cbTimeInclNotes.TabIndex = 12
        Me.cbTimeInclNotes.TabStop = False
        Me.cbTimeInclNotes.Text = "Put Results Notes into QB Description"
        Me.cbTimeInclNotes.UseVisualStyleBackColor = False
        '
        'cbTimeExclRecID
        '
        Me.cbTimeExclRecID.BackColor = System.Drawing.Color.Transparent
        Me.cbTimeExclRecID.Checked = True
        Me.cbTimeExclRecID.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbTimeExclRecID.Cursor = System.Windows.Forms.Cursors.Default
        Me.cbTimeExclRecID.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTimeExclRecID.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cbTimeExclRecID.Location = New System.Drawing.Point(439, 46)
        Me.cbTimeExclRecID.Name = "cbTimeExclRecID"
        Me.cbTimeExclRecID.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cbTimeExclRecID.Size = New System.Drawing.Size(213, 17)
        Me.cbTimeExclRecID.TabIndex = 11
        Me.cbTimeExclRecID.TabStop = False
        Me.cbTimeExclRecID.Text = "Exclude Activity ID from QB Description"
        Me.cbTimeExclRecID.UseVisualStyleBackColor = False
        '
        'cbDoEmployees
        '
        Me.cbDoEmployees.BackColor = System.Drawing.Color.Transparent
        Me.cbDoEmployees.Checked = True
        Me.cbDoEmployees.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbDoEmployees.Cursor = System.Windows.Forms.Cursors.Default
        Me.cbDoEmployees.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbDoEmployees.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cbDoEmployees.Location = New System.Drawing.Point(275, 45)
        Me.cbDoEmployees.Name = "cbDoEmployees"
        Me.cbDoEmployees.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cbDoEmployees.Size = New System.Drawing.Size(149, 17)
        Me.cbDoEmployees.TabIndex = 7
        Me.cbDoEmployees.TabStop = False
        Me.cbDoEmployees.Text = "Process Employees"
        Me.cbDoEmployees.UseVisualStyleBackColor = False
        '
        'chkExcludeN
        '
        Me.chkExcludeN.BackColor = System.Drawing.Color.Transparent
        Me.chkExcludeN.Checked = True
        Me.chkExcludeN.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkExcludeN.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkExcludeN.Enabled = False
        Me.chkExcludeN.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkExcludeN.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkExcludeN.Location = New System.Drawing.Point(11, 45)
        Me.chkExcludeN.Name = "chkExcludeN"
        Me.chkExcludeN.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkExcludeN.Size = New System.Drawing.Size(235, 17)
        Me.chkExcludeN.TabIndex = 3
        Me.chkExcludeN.Text = "Only include Records not yet in QuickBooks"
        Me.chkExcludeN.UseVisualStyleBackColor = False
        '
        'chkDoVendorHours
        '
        Me.chkDoVendorHours.BackColor = System.Drawing.Color.Transparent
        Me.chkDoVendorHours.Checked = True
        Me.chkDoVendorHours.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkDoVendorHours.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkDoVendorHours.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDoVendorHours.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDoVendorHours.Location = New System.Drawing.Point(275, 62)
        Me.chkDoVendorHours.Name = "chkDoVendorHours"
        Me.chkDoVendorHours.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkDoVendorHours.Size = New System.Drawing.Size(165, 17)
        Me.chkDoVendorHours.TabIndex = 8
        Me.chkDoVendorHours.TabStop = False
        Me.chkDoVendorHours.Text = "Export Vendor Hours to QB"
        Me.chkDoVendorHours.UseVisualStyleBackColor = False
        '
        'chkOnlyNon0
        '
        Me.chkOnlyNon0.BackColor = System.Drawing.Color.Transparent
        Me.chkOnlyNon0.Checked = True
        Me.chkOnlyNon0.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkOnlyNon0.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkOnlyNon0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkOnlyNon0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkOnlyNon0.Location = New System.Drawing.Point(11, 78)
        Me.chkOnlyNon0.Name = "chkOnlyNon0"
        Me.chkOnlyNon0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkOnlyNon0.Size = New System.Drawing.Size(235, 17)
        Me.chkOnlyNon0.TabIndex = 5
        Me.chkOnlyNon0.TabStop = False
        Me.chkOnlyNon0.Text = "Exclude 0 Duration Activities"
        Me.chkOnlyNon0.UseVisualStyleBackColor = False
        '
        'chkOnlyPublic
        '
        Me.chkOnlyPublic.BackColor = System.Drawing.Color.Transparent
        Me.chkOnlyPublic.Checked = True
        Me.chkOnlyPublic.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkOnlyPublic.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkOnlyPublic.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkOnlyPublic.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkOnlyPublic.Location = New System.Drawing.Point(11, 94)
        Me.chkOnlyPublic.Name = "chkOnlyPublic"
        Me.chkOnlyPublic.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkOnlyPublic.Size = New System.Drawing.Size(235, 17)
        Me.chkOnlyPublic.TabIndex = 6
        Me.chkOnlyPublic.TabStop = False
        Me.chkOnlyPublic.Text = "Exclude Private Activities"
        Me.chkOnlyPublic.UseVisualStyleBackColor = False
        '
        'chkOnlyCompleted
        '
        Me.chkOnlyCompleted.BackColor = System.Drawing.Color.Transparent
        Me.chkOnlyCompleted.Checked = True
        Me.chkOnlyCompleted.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkOnlyCompleted.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkOnlyCompleted.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkOnlyCompleted.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkOnlyCompleted.Location = New System.Drawing.Point(11, 62)
        Me.chkOnlyCompleted.Name = "chkOnlyCompleted"
        Me.chkOnlyCompleted.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkOnlyCompleted.Size = New System.Drawing.Size(235, 17)
        Me.chkOnlyCompleted.TabIndex = 4
        Me.chkOnlyCompleted.TabStop = False
        Me.chkOnlyCompleted.Text = "Exclude Pending Activities"
        Me.chkOnlyCompleted.UseVisualStyleBackColor = False
        '
        'cboDuration
        '
        Me.cboDuration.BackColor = System.Drawing.SystemColors.Window
        Me.cboDuration.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboDuration.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDuration.Enabled = False
        Me.cboDuration.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboDuration.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboDuration.Items.AddRange(New Object() {"Weekly", "Biweekly", "Twice a month", "Monthly"})
        Me.cboDuration.Location = New System.Drawing.Point(158, 19)
        Me.cboDuration.Name = "cboDuration"
        Me.cboDuration.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboDuration.Size = New System.Drawing.Size(97, 21)
        Me.cboDuration.TabIndex = 1
        Me.cboDuration.TabStop = False
        Me.cboDuration.Visible = False
        '
        'chkOnlyApproved
        '
        Me.chkOnlyApproved.BackColor = System.Drawing.Color.Transparent
        Me.chkOnlyApproved.Checked = True
        Me.chkOnlyApproved.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkOnlyApproved.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkOnlyApproved.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkOnlyApproved.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkOnlyApproved.Location = New System.Drawing.Point(275, 94)
        Me.chkOnlyApproved.Name = "chkOnlyApproved"
        Me.chkOnlyApproved.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkOnlyApproved.Size = New System.Drawing.Size(99, 17)
        Me.chkOnlyApproved.TabIndex = 10
        Me.chkOnlyApproved.TabStop = False
        Me.chkOnlyApproved.Text = "Approved Only"
        Me.chkOnlyApproved.UseVisualStyleBackColor = False
        '
        'cbDoVendors
        '
        Me.cbDoVendors.BackColor = System.Drawing.Color.Transparent
        Me.cbDoVendors.Checked = True
        Me.cbDoVendors.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbDoVendors.Cursor = System.Windows.Forms.Cursors.Default
    End Sub
#End Region
End Class
