<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class InvoiceSOQReplaceForm
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents txtContactIDCur As System.Windows.Forms.TextBox
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents cmdUpdateIt As System.Windows.Forms.Button
	Public WithEvents txtTaxRateCur As System.Windows.Forms.TextBox
	Public WithEvents txtDateCur As System.Windows.Forms.TextBox
	Public WithEvents txtDiscountRateCur As System.Windows.Forms.TextBox
	Public WithEvents txtSalesRepCur As System.Windows.Forms.TextBox
	Public WithEvents Label12 As System.Windows.Forms.Label
	Public WithEvents Label8 As System.Windows.Forms.Label
	Public WithEvents Label7 As System.Windows.Forms.Label
	Public WithEvents Label6 As System.Windows.Forms.Label
	Public WithEvents Label5 As System.Windows.Forms.Label
	Public WithEvents frmConfirm As System.Windows.Forms.GroupBox
	Public WithEvents lblInvID As System.Windows.Forms.Label
	Public WithEvents frmInput As System.Windows.Forms.GroupBox
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim ListViewItem1 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem(New String() {"1001", "Red Balls"}, -1)
        Dim ListViewItem2 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem(New String() {"1002", "Blue Balloons"}, -1)
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.frmConfirm = New System.Windows.Forms.GroupBox()
        Me.lblProjectBlanked = New System.Windows.Forms.Label()
        Me.lblSalesRepBlanked = New System.Windows.Forms.Label()
        Me.txtNewContactInfo = New System.Windows.Forms.TextBox()
        Me.cmdProjectFind = New System.Windows.Forms.Button()
        Me.cmdContactFind = New System.Windows.Forms.Button()
        Me.dtmDateNew = New VBP_Controls.ctlDateBox()
        Me.cboSalesRepNew = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.cmdExit = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtProjectNew = New System.Windows.Forms.TextBox()
        Me.txtContactIDNew = New System.Windows.Forms.TextBox()
        Me.txtTaxRateNew = New System.Windows.Forms.TextBox()
        Me.txtDiscountRateNew = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtProjectCur = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtContactIDCur = New System.Windows.Forms.TextBox()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdUpdateIt = New System.Windows.Forms.Button()
        Me.txtTaxRateCur = New System.Windows.Forms.TextBox()
        Me.txtDateCur = New System.Windows.Forms.TextBox()
        Me.txtDiscountRateCur = New System.Windows.Forms.TextBox()
        Me.txtSalesRepCur = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.frmInput = New System.Windows.Forms.GroupBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txtTotInvNew = New System.Windows.Forms.TextBox()
        Me.txtTotTaxableNew = New System.Windows.Forms.TextBox()
        Me.txtTotNonTaxNew = New System.Windows.Forms.TextBox()
        Me.txtTotTaxNew = New System.Windows.Forms.TextBox()
        Me.txtTotInvCur = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.txtTotTaxableCur = New System.Windows.Forms.TextBox()
        Me.txtTotNonTaxCur = New System.Windows.Forms.TextBox()
        Me.txtTotTaxCur = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.lblInvoiceNo = New System.Windows.Forms.Label()
        Me.lvwDetails = New System.Windows.Forms.ListView()
        Me.chID = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.chProduct = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.chPriceOrig = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.chDiscount = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.chPriceNet = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.chTaxable = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.chQuantity = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.chTaxAmt = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.chSalesRep = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.chDate = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.chProject = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.chDescription = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lblContactInfoCur = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.lblInvID = New System.Windows.Forms.Label()
        Me.frmConfirm.SuspendLayout()
        CType(Me.cboSalesRepNew, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.frmInput.SuspendLayout()
        Me.SuspendLayout()
        '
        'frmConfirm
        '
        Me.frmConfirm.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.frmConfirm.BackColor = System.Drawing.SystemColors.Control
        Me.frmConfirm.Controls.Add(Me.lblProjectBlanked)
        Me.frmConfirm.Controls.Add(Me.lblSalesRepBlanked)
        Me.frmConfirm.Controls.Add(Me.txtNewContactInfo)
        Me.frmConfirm.Controls.Add(Me.cmdProjectFind)
        Me.frmConfirm.Controls.Add(Me.cmdContactFind)
        Me.frmConfirm.Controls.Add(Me.dtmDateNew)
        Me.frmConfirm.Controls.Add(Me.cboSalesRepNew)
        Me.frmConfirm.Controls.Add(Me.cmdExit)
        Me.frmConfirm.Controls.Add(Me.Label4)
        Me.frmConfirm.Controls.Add(Me.txtProjectNew)
        Me.frmConfirm.Controls.Add(Me.txtContactIDNew)
        Me.frmConfirm.Controls.Add(Me.txtTaxRateNew)
        Me.frmConfirm.Controls.Add(Me.txtDiscountRateNew)
        Me.frmConfirm.Controls.Add(Me.Label3)
        Me.frmConfirm.Controls.Add(Me.txtProjectCur)
        Me.frmConfirm.Controls.Add(Me.Label1)
        Me.frmConfirm.Controls.Add(Me.txtContactIDCur)
        Me.frmConfirm.Controls.Add(Me.cmdCancel)
        Me.frmConfirm.Controls.Add(Me.cmdUpdateIt)
        Me.frmConfirm.Controls.Add(Me.txtTaxRateCur)
        Me.frmConfirm.Controls.Add(Me.txtDateCur)
        Me.frmConfirm.Controls.Add(Me.txtDiscountRateCur)
        Me.frmConfirm.Controls.Add(Me.txtSalesRepCur)
        Me.frmConfirm.Controls.Add(Me.Label12)
        Me.frmConfirm.Controls.Add(Me.Label8)
        Me.frmConfirm.Controls.Add(Me.Label7)
        Me.frmConfirm.Controls.Add(Me.Label6)
        Me.frmConfirm.Controls.Add(Me.Label5)
        Me.frmConfirm.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frmConfirm.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frmConfirm.Location = New System.Drawing.Point(12, 261)
        Me.frmConfirm.Name = "frmConfirm"
        Me.frmConfirm.Padding = New System.Windows.Forms.Padding(0)
        Me.frmConfirm.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.frmConfirm.Size = New System.Drawing.Size(674, 237)
        Me.frmConfirm.TabIndex = 5
        Me.frmConfirm.TabStop = False
        Me.frmConfirm.Text = " Information to Replace "
        '
        'lblProjectBlanked
        '
        Me.lblProjectBlanked.BackColor = System.Drawing.SystemColors.Control
        Me.lblProjectBlanked.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblProjectBlanked.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProjectBlanked.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblProjectBlanked.Location = New System.Drawing.Point(380, 165)
        Me.lblProjectBlanked.Name = "lblProjectBlanked"
        Me.lblProjectBlanked.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblProjectBlanked.Size = New System.Drawing.Size(100, 17)
        Me.lblProjectBlanked.TabIndex = 63
        Me.lblProjectBlanked.Text = "(Changed to Blank)"
        Me.lblProjectBlanked.Visible = False
        '
        'lblSalesRepBlanked
        '
        Me.lblSalesRepBlanked.BackColor = System.Drawing.SystemColors.Control
        Me.lblSalesRepBlanked.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSalesRepBlanked.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSalesRepBlanked.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSalesRepBlanked.Location = New System.Drawing.Point(357, 88)
        Me.lblSalesRepBlanked.Name = "lblSalesRepBlanked"
        Me.lblSalesRepBlanked.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSalesRepBlanked.Size = New System.Drawing.Size(100, 17)
        Me.lblSalesRepBlanked.TabIndex = 62
        Me.lblSalesRepBlanked.Text = "(Changed to Blank)"
        Me.lblSalesRepBlanked.Visible = False
        '
        'txtNewContactInfo
        '
        Me.txtNewContactInfo.AcceptsReturn = True
        Me.txtNewContactInfo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtNewContactInfo.BackColor = System.Drawing.SystemColors.Window
        Me.txtNewContactInfo.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtNewContactInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNewContactInfo.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtNewContactInfo.Location = New System.Drawing.Point(355, 38)
        Me.txtNewContactInfo.MaxLength = 0
        Me.txtNewContactInfo.Multiline = True
        Me.txtNewContactInfo.Name = "txtNewContactInfo"
        Me.txtNewContactInfo.ReadOnly = True
        Me.txtNewContactInfo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtNewContactInfo.Size = New System.Drawing.Size(316, 38)
        Me.txtNewContactInfo.TabIndex = 61
        Me.txtNewContactInfo.TabStop = False
        Me.txtNewContactInfo.Visible = False
        '
        'cmdProjectFind
        '
        Me.cmdProjectFind.Location = New System.Drawing.Point(349, 163)
        Me.cmdProjectFind.Name = "cmdProjectFind"
        Me.cmdProjectFind.Size = New System.Drawing.Size(25, 19)
        Me.cmdProjectFind.TabIndex = 10
        Me.cmdProjectFind.Text = "..."
        '
        'cmdContactFind
        '
        Me.cmdContactFind.Location = New System.Drawing.Point(324, 38)
        Me.cmdContactFind.Name = "cmdContactFind"
        Me.cmdContactFind.Size = New System.Drawing.Size(25, 19)
        Me.cmdContactFind.TabIndex = 9
        Me.cmdContactFind.Text = "..."
        '
        'dtmDateNew
        '
        Me.dtmDateNew.HourFormat = VBP_Controls.ctlDateBox.HourFormatType.Format12Hour
        Me.dtmDateNew.Location = New System.Drawing.Point(223, 61)
        Me.dtmDateNew.MinuteChange = 0
        Me.dtmDateNew.MouseIcon = System.Windows.Forms.Cursors.IBeam
        Me.dtmDateNew.Name = "dtmDateNew"
        Me.dtmDateNew.SelLength = 0
        Me.dtmDateNew.SelStart = 0
        Me.dtmDateNew.SelText = ""
        Me.dtmDateNew.ShowCentury = True
        Me.dtmDateNew.ShowDateDrop = True
        Me.dtmDateNew.ShowSpinner = True
        Me.dtmDateNew.ShowTime = False
        Me.dtmDateNew.Size = New System.Drawing.Size(126, 20)
        Me.dtmDateNew.TabIndex = 2
        Me.dtmDateNew.ToolTip = ""
        Me.dtmDateNew.UseAMPM = False
        Me.dtmDateNew.Value = New Date(CType(0, Long))
        '
        'cboSalesRepNew
        '
        Me.cboSalesRepNew.CheckedListSettings.CheckStateMember = ""
        Me.cboSalesRepNew.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.cboSalesRepNew.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Me.cboSalesRepNew.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.cboSalesRepNew.DisplayLayout.MaxColScrollRegions = 1
        Me.cboSalesRepNew.DisplayLayout.MaxRowScrollRegions = 1
        Me.cboSalesRepNew.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.cboSalesRepNew.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.cboSalesRepNew.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.cboSalesRepNew.DisplayLayout.Override.CellPadding = 0
        Me.cboSalesRepNew.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.cboSalesRepNew.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Me.cboSalesRepNew.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Me.cboSalesRepNew.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.cboSalesRepNew.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.cboSalesRepNew.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.cboSalesRepNew.DropDownStyle = Infragistics.Win.UltraWinGrid.UltraComboStyle.DropDownList
        Me.cboSalesRepNew.Location = New System.Drawing.Point(223, 84)
        Me.cboSalesRepNew.Name = "cboSalesRepNew"
        Me.cboSalesRepNew.Size = New System.Drawing.Size(126, 22)
        Me.cboSalesRepNew.TabIndex = 3
        '
        'cmdExit
        '
        Me.cmdExit.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdExit.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdExit.Location = New System.Drawing.Point(360, 202)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(74, 23)
        Me.cmdExit.TabIndex = 0
        Me.cmdExit.Text = "Exit"
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(225, 22)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(76, 13)
        Me.Label4.TabIndex = 41
        Me.Label4.Text = "New Value"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'txtProjectNew
        '
        Me.txtProjectNew.AcceptsReturn = True
        Me.txtProjectNew.BackColor = System.Drawing.SystemColors.Window
        Me.txtProjectNew.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtProjectNew.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtProjectNew.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtProjectNew.Location = New System.Drawing.Point(223, 162)
        Me.txtProjectNew.MaxLength = 0
        Me.txtProjectNew.Name = "txtProjectNew"
        Me.txtProjectNew.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtProjectNew.Size = New System.Drawing.Size(120, 20)
        Me.txtProjectNew.TabIndex = 6
        '
        'txtContactIDNew
        '
        Me.txtContactIDNew.AcceptsReturn = True
        Me.txtContactIDNew.BackColor = System.Drawing.SystemColors.Window
        Me.txtContactIDNew.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtContactIDNew.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtContactIDNew.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtContactIDNew.Location = New System.Drawing.Point(223, 38)
        Me.txtContactIDNew.MaxLength = 0
        Me.txtContactIDNew.Name = "txtContactIDNew"
        Me.txtContactIDNew.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtContactIDNew.Size = New System.Drawing.Size(95, 20)
        Me.txtContactIDNew.TabIndex = 1
        '
        'txtTaxRateNew
        '
        Me.txtTaxRateNew.AcceptsReturn = True
        Me.txtTaxRateNew.BackColor = System.Drawing.SystemColors.Window
        Me.txtTaxRateNew.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtTaxRateNew.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTaxRateNew.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtTaxRateNew.Location = New System.Drawing.Point(223, 112)
        Me.txtTaxRateNew.MaxLength = 10
        Me.txtTaxRateNew.Name = "txtTaxRateNew"
        Me.txtTaxRateNew.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtTaxRateNew.Size = New System.Drawing.Size(78, 20)
        Me.txtTaxRateNew.TabIndex = 4
        Me.txtTaxRateNew.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtDiscountRateNew
        '
        Me.txtDiscountRateNew.AcceptsReturn = True
        Me.txtDiscountRateNew.BackColor = System.Drawing.SystemColors.Window
        Me.txtDiscountRateNew.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtDiscountRateNew.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDiscountRateNew.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDiscountRateNew.Location = New System.Drawing.Point(223, 136)
        Me.txtDiscountRateNew.MaxLength = 0
        Me.txtDiscountRateNew.Name = "txtDiscountRateNew"
        Me.txtDiscountRateNew.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtDiscountRateNew.Size = New System.Drawing.Size(78, 20)
        Me.txtDiscountRateNew.TabIndex = 5
        Me.txtDiscountRateNew.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(124, 22)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(76, 13)
        Me.Label3.TabIndex = 34
        Me.Label3.Text = "Initial Value"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'txtProjectCur
        '
        Me.txtProjectCur.AcceptsReturn = True
        Me.txtProjectCur.BackColor = System.Drawing.SystemColors.Window
        Me.txtProjectCur.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtProjectCur.Enabled = False
        Me.txtProjectCur.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtProjectCur.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtProjectCur.Location = New System.Drawing.Point(122, 162)
        Me.txtProjectCur.MaxLength = 0
        Me.txtProjectCur.Name = "txtProjectCur"
        Me.txtProjectCur.ReadOnly = True
        Me.txtProjectCur.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtProjectCur.Size = New System.Drawing.Size(78, 20)
        Me.txtProjectCur.TabIndex = 33
        Me.txtProjectCur.TabStop = False
        Me.txtProjectCur.Text = "txtSalesOppCodeCur"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(14, 165)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(100, 17)
        Me.Label1.TabIndex = 32
        Me.Label1.Text = "Sales Opp / Project"
        '
        'txtContactIDCur
        '
        Me.txtContactIDCur.AcceptsReturn = True
        Me.txtContactIDCur.BackColor = System.Drawing.SystemColors.Window
        Me.txtContactIDCur.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtContactIDCur.Enabled = False
        Me.txtContactIDCur.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtContactIDCur.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtContactIDCur.Location = New System.Drawing.Point(122, 38)
        Me.txtContactIDCur.MaxLength = 0
        Me.txtContactIDCur.Name = "txtContactIDCur"
        Me.txtContactIDCur.ReadOnly = True
        Me.txtContactIDCur.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtContactIDCur.Size = New System.Drawing.Size(78, 20)
        Me.txtContactIDCur.TabIndex = 30
        Me.txtContactIDCur.TabStop = False
        Me.txtContactIDCur.Text = "txtContactIDCur"
        '
        'cmdCancel
        '
        Me.cmdCancel.Enabled = False
        Me.cmdCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.Location = New System.Drawing.Point(216, 202)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(125, 23)
        Me.cmdCancel.TabIndex = 8
        Me.cmdCancel.Text = "Cancel Changes"
        '
        'cmdUpdateIt
        '
        Me.cmdUpdateIt.Enabled = False
        Me.cmdUpdateIt.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUpdateIt.Location = New System.Drawing.Point(38, 202)
        Me.cmdUpdateIt.Name = "cmdUpdateIt"
        Me.cmdUpdateIt.Size = New System.Drawing.Size(162, 23)
        Me.cmdUpdateIt.TabIndex = 7
        Me.cmdUpdateIt.Text = "Update Transaction(s) and Exit"
        '
        'txtTaxRateCur
        '
        Me.txtTaxRateCur.AcceptsReturn = True
        Me.txtTaxRateCur.BackColor = System.Drawing.SystemColors.Window
        Me.txtTaxRateCur.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtTaxRateCur.Enabled = False
        Me.txtTaxRateCur.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTaxRateCur.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtTaxRateCur.Location = New System.Drawing.Point(122, 112)
        Me.txtTaxRateCur.MaxLength = 0
        Me.txtTaxRateCur.Name = "txtTaxRateCur"
        Me.txtTaxRateCur.ReadOnly = True
        Me.txtTaxRateCur.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtTaxRateCur.Size = New System.Drawing.Size(78, 20)
        Me.txtTaxRateCur.TabIndex = 18
        Me.txtTaxRateCur.TabStop = False
        Me.txtTaxRateCur.Text = "txtTaxRateCur"
        Me.txtTaxRateCur.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtDateCur
        '
        Me.txtDateCur.AcceptsReturn = True
        Me.txtDateCur.BackColor = System.Drawing.SystemColors.Window
        Me.txtDateCur.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtDateCur.Enabled = False
        Me.txtDateCur.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDateCur.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDateCur.Location = New System.Drawing.Point(122, 61)
        Me.txtDateCur.MaxLength = 0
        Me.txtDateCur.Name = "txtDateCur"
        Me.txtDateCur.ReadOnly = True
        Me.txtDateCur.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtDateCur.Size = New System.Drawing.Size(78, 20)
        Me.txtDateCur.TabIndex = 17
        Me.txtDateCur.TabStop = False
        Me.txtDateCur.Text = "txtDateCur"
        '
        'txtDiscountRateCur
        '
        Me.txtDiscountRateCur.AcceptsReturn = True
        Me.txtDiscountRateCur.BackColor = System.Drawing.SystemColors.Window
        Me.txtDiscountRateCur.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtDiscountRateCur.Enabled = False
        Me.txtDiscountRateCur.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDiscountRateCur.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDiscountRateCur.Location = New System.Drawing.Point(122, 136)
        Me.txtDiscountRateCur.MaxLength = 0
        Me.txtDiscountRateCur.Name = "txtDiscountRateCur"
        Me.txtDiscountRateCur.ReadOnly = True
        Me.txtDiscountRateCur.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtDiscountRateCur.Size = New System.Drawing.Size(78, 20)
        Me.txtDiscountRateCur.TabIndex = 15
        Me.txtDiscountRateCur.TabStop = False
        Me.txtDiscountRateCur.Text = "txtDiscountRateCur"
        Me.txtDiscountRateCur.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtSalesRepCur
        '
        Me.txtSalesRepCur.AcceptsReturn = True
        Me.txtSalesRepCur.BackColor = System.Drawing.SystemColors.Window
        Me.txtSalesRepCur.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtSalesRepCur.Enabled = False
        Me.txtSalesRepCur.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSalesRepCur.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtSalesRepCur.Location = New System.Drawing.Point(122, 86)
        Me.txtSalesRepCur.MaxLength = 0
        Me.txtSalesRepCur.Name = "txtSalesRepCur"
        Me.txtSalesRepCur.ReadOnly = True
        Me.txtSalesRepCur.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtSalesRepCur.Size = New System.Drawing.Size(78, 20)
        Me.txtSalesRepCur.TabIndex = 13
        Me.txtSalesRepCur.TabStop = False
        Me.txtSalesRepCur.Text = "txtSalesRepCur"
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.SystemColors.Control
        Me.Label12.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label12.Location = New System.Drawing.Point(14, 42)
        Me.Label12.Name = "Label12"
        Me.Label12.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label12.Size = New System.Drawing.Size(100, 11)
        Me.Label12.TabIndex = 31
        Me.Label12.Text = "Contact ID"
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.SystemColors.Control
        Me.Label8.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label8.Location = New System.Drawing.Point(16, 64)
        Me.Label8.Name = "Label8"
        Me.Label8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label8.Size = New System.Drawing.Size(100, 11)
        Me.Label8.TabIndex = 16
        Me.Label8.Text = "Date"
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.SystemColors.Control
        Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(14, 139)
        Me.Label7.Name = "Label7"
        Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label7.Size = New System.Drawing.Size(100, 17)
        Me.Label7.TabIndex = 14
        Me.Label7.Text = "Discount Rate %"
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.SystemColors.Control
        Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(14, 89)
        Me.Label6.Name = "Label6"
        Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label6.Size = New System.Drawing.Size(100, 11)
        Me.Label6.TabIndex = 12
        Me.Label6.Text = "Sales Rep"
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(14, 115)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(100, 16)
        Me.Label5.TabIndex = 10
        Me.Label5.Text = "Tax Rate %"
        '
        'frmInput
        '
        Me.frmInput.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.frmInput.BackColor = System.Drawing.SystemColors.Control
        Me.frmInput.Controls.Add(Me.Label2)
        Me.frmInput.Controls.Add(Me.Label10)
        Me.frmInput.Controls.Add(Me.txtTotInvNew)
        Me.frmInput.Controls.Add(Me.txtTotTaxableNew)
        Me.frmInput.Controls.Add(Me.txtTotNonTaxNew)
        Me.frmInput.Controls.Add(Me.txtTotTaxNew)
        Me.frmInput.Controls.Add(Me.txtTotInvCur)
        Me.frmInput.Controls.Add(Me.Label11)
        Me.frmInput.Controls.Add(Me.txtTotTaxableCur)
        Me.frmInput.Controls.Add(Me.txtTotNonTaxCur)
        Me.frmInput.Controls.Add(Me.txtTotTaxCur)
        Me.frmInput.Controls.Add(Me.Label13)
        Me.frmInput.Controls.Add(Me.Label14)
        Me.frmInput.Controls.Add(Me.Label15)
        Me.frmInput.Controls.Add(Me.lblInvoiceNo)
        Me.frmInput.Controls.Add(Me.lvwDetails)
        Me.frmInput.Controls.Add(Me.lblContactInfoCur)
        Me.frmInput.Controls.Add(Me.Label9)
        Me.frmInput.Controls.Add(Me.lblInvID)
        Me.frmInput.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frmInput.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frmInput.Location = New System.Drawing.Point(9, 14)
        Me.frmInput.Name = "frmInput"
        Me.frmInput.Padding = New System.Windows.Forms.Padding(0)
        Me.frmInput.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.frmInput.Size = New System.Drawing.Size(674, 231)
        Me.frmInput.TabIndex = 4
        Me.frmInput.TabStop = False
        Me.frmInput.Text = " Invoice Being Updated "
        '
        'Label2
        '
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(57, 206)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(76, 13)
        Me.Label2.TabIndex = 67
        Me.Label2.Text = "New Value"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label10
        '
        Me.Label10.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label10.BackColor = System.Drawing.SystemColors.Control
        Me.Label10.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label10.Location = New System.Drawing.Point(55, 180)
        Me.Label10.Name = "Label10"
        Me.Label10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label10.Size = New System.Drawing.Size(76, 13)
        Me.Label10.TabIndex = 66
        Me.Label10.Text = "Initial Value"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'txtTotInvNew
        '
        Me.txtTotInvNew.AcceptsReturn = True
        Me.txtTotInvNew.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtTotInvNew.BackColor = System.Drawing.SystemColors.Window
        Me.txtTotInvNew.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtTotInvNew.Enabled = False
        Me.txtTotInvNew.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTotInvNew.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtTotInvNew.Location = New System.Drawing.Point(432, 203)
        Me.txtTotInvNew.MaxLength = 0
        Me.txtTotInvNew.Name = "txtTotInvNew"
        Me.txtTotInvNew.ReadOnly = True
        Me.txtTotInvNew.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtTotInvNew.Size = New System.Drawing.Size(95, 20)
        Me.txtTotInvNew.TabIndex = 65
        Me.txtTotInvNew.TabStop = False
        Me.txtTotInvNew.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtTotTaxableNew
        '
        Me.txtTotTaxableNew.AcceptsReturn = True
        Me.txtTotTaxableNew.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtTotTaxableNew.BackColor = System.Drawing.SystemColors.Window
        Me.txtTotTaxableNew.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtTotTaxableNew.Enabled = False
        Me.txtTotTaxableNew.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTotTaxableNew.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtTotTaxableNew.Location = New System.Drawing.Point(240, 203)
        Me.txtTotTaxableNew.MaxLength = 0
        Me.txtTotTaxableNew.Name = "txtTotTaxableNew"
        Me.txtTotTaxableNew.ReadOnly = True
        Me.txtTotTaxableNew.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtTotTaxableNew.Size = New System.Drawing.Size(78, 20)
        Me.txtTotTaxableNew.TabIndex = 64
        Me.txtTotTaxableNew.TabStop = False
        Me.txtTotTaxableNew.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtTotNonTaxNew
        '
        Me.txtTotNonTaxNew.AcceptsReturn = True
        Me.txtTotNonTaxNew.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtTotNonTaxNew.BackColor = System.Drawing.SystemColors.Window
        Me.txtTotNonTaxNew.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtTotNonTaxNew.Enabled = False
        Me.txtTotNonTaxNew.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTotNonTaxNew.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtTotNonTaxNew.Location = New System.Drawing.Point(139, 203)
        Me.txtTotNonTaxNew.MaxLength = 0
        Me.txtTotNonTaxNew.Name = "txtTotNonTaxNew"
        Me.txtTotNonTaxNew.ReadOnly = True
        Me.txtTotNonTaxNew.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtTotNonTaxNew.Size = New System.Drawing.Size(79, 20)
        Me.txtTotNonTaxNew.TabIndex = 63
        Me.txtTotNonTaxNew.TabStop = False
        Me.txtTotNonTaxNew.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtTotTaxNew
        '
        Me.txtTotTaxNew.AcceptsReturn = True
        Me.txtTotTaxNew.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtTotTaxNew.BackColor = System.Drawing.SystemColors.Window
        Me.txtTotTaxNew.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtTotTaxNew.Enabled = False
        Me.txtTotTaxNew.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTotTaxNew.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtTotTaxNew.Location = New System.Drawing.Point(335, 203)
        Me.txtTotTaxNew.MaxLength = 0
        Me.txtTotTaxNew.Name = "txtTotTaxNew"
        Me.txtTotTaxNew.ReadOnly = True
        Me.txtTotTaxNew.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtTotTaxNew.Size = New System.Drawing.Size(78, 20)
        Me.txtTotTaxNew.TabIndex = 62
        Me.txtTotTaxNew.TabStop = False
        Me.txtTotTaxNew.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtTotInvCur
        '
        Me.txtTotInvCur.AcceptsReturn = True
        Me.txtTotInvCur.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtTotInvCur.BackColor = System.Drawing.SystemColors.Window
        Me.txtTotInvCur.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtTotInvCur.Enabled = False
        Me.txtTotInvCur.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTotInvCur.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtTotInvCur.Location = New System.Drawing.Point(432, 177)
        Me.txtTotInvCur.MaxLength = 0
        Me.txtTotInvCur.Name = "txtTotInvCur"
        Me.txtTotInvCur.ReadOnly = True
        Me.txtTotInvCur.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtTotInvCur.Size = New System.Drawing.Size(95, 20)
        Me.txtTotInvCur.TabIndex = 61
        Me.txtTotInvCur.TabStop = False
        Me.txtTotInvCur.Text = "txtTotInvCur"
        Me.txtTotInvCur.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label11
        '
        Me.Label11.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label11.BackColor = System.Drawing.SystemColors.Control
        Me.Label11.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label11.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label11.Location = New System.Drawing.Point(423, 160)
        Me.Label11.Name = "Label11"
        Me.Label11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label11.Size = New System.Drawing.Size(104, 11)
        Me.Label11.TabIndex = 60
        Me.Label11.Text = "Invoice Total"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtTotTaxableCur
        '
        Me.txtTotTaxableCur.AcceptsReturn = True
        Me.txtTotTaxableCur.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtTotTaxableCur.BackColor = System.Drawing.SystemColors.Window
        Me.txtTotTaxableCur.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtTotTaxableCur.Enabled = False
        Me.txtTotTaxableCur.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTotTaxableCur.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtTotTaxableCur.Location = New System.Drawing.Point(240, 177)
        Me.txtTotTaxableCur.MaxLength = 0
        Me.txtTotTaxableCur.Name = "txtTotTaxableCur"
        Me.txtTotTaxableCur.ReadOnly = True
        Me.txtTotTaxableCur.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtTotTaxableCur.Size = New System.Drawing.Size(78, 20)
        Me.txtTotTaxableCur.TabIndex = 59
        Me.txtTotTaxableCur.TabStop = False
        Me.txtTotTaxableCur.Text = "txtTotTaxableCur"
        Me.txtTotTaxableCur.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtTotNonTaxCur
        '
        Me.txtTotNonTaxCur.AcceptsReturn = True
        Me.txtTotNonTaxCur.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtTotNonTaxCur.BackColor = System.Drawing.SystemColors.Window
        Me.txtTotNonTaxCur.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtTotNonTaxCur.Enabled = False
        Me.txtTotNonTaxCur.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTotNonTaxCur.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtTotNonTaxCur.Location = New System.Drawing.Point(139, 177)
        Me.txtTotNonTaxCur.MaxLength = 0
        Me.txtTotNonTaxCur.Name = "txtTotNonTaxCur"
        Me.txtTotNonTaxCur.ReadOnly = True
        Me.txtTotNonTaxCur.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtTotNonTaxCur.Size = New System.Drawing.Size(79, 20)
        Me.txtTotNonTaxCur.TabIndex = 58
        Me.txtTotNonTaxCur.TabStop = False
        Me.txtTotNonTaxCur.Text = "txtTotNonTaxCur"
        Me.txtTotNonTaxCur.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtTotTaxCur
        '
        Me.txtTotTaxCur.AcceptsReturn = True
        Me.txtTotTaxCur.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtTotTaxCur.BackColor = System.Drawing.SystemColors.Window
        Me.txtTotTaxCur.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtTotTaxCur.Enabled = False
        Me.txtTotTaxCur.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTotTaxCur.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtTotTaxCur.Location = New System.Drawing.Point(335, 177)
        Me.txtTotTaxCur.MaxLength = 0
        Me.txtTotTaxCur.Name = "txtTotTaxCur"
        Me.txtTotTaxCur.ReadOnly = True
        Me.txtTotTaxCur.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtTotTaxCur.Size = New System.Drawing.Size(78, 20)
        Me.txtTotTaxCur.TabIndex = 56
        Me.txtTotTaxCur.TabStop = False
        Me.txtTotTaxCur.Text = "txtTotTaxCur"
        Me.txtTotTaxCur.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label13
        '
        Me.Label13.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label13.BackColor = System.Drawing.SystemColors.Control
        Me.Label13.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label13.Location = New System.Drawing.Point(125, 160)
        Me.Label13.Name = "Label13"
        Me.Label13.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label13.Size = New System.Drawing.Size(93, 11)
        Me.Label13.TabIndex = 57
        Me.Label13.Text = "Non Taxable Total"
        '
        'Label14
        '
        Me.Label14.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label14.BackColor = System.Drawing.SystemColors.Control
        Me.Label14.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label14.Location = New System.Drawing.Point(335, 160)
        Me.Label14.Name = "Label14"
        Me.Label14.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label14.Size = New System.Drawing.Size(78, 11)
        Me.Label14.TabIndex = 55
        Me.Label14.Text = "Total Tax"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label15
        '
        Me.Label15.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label15.BackColor = System.Drawing.SystemColors.Control
        Me.Label15.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label15.Location = New System.Drawing.Point(237, 160)
        Me.Label15.Name = "Label15"
        Me.Label15.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label15.Size = New System.Drawing.Size(81, 11)
        Me.Label15.TabIndex = 54
        Me.Label15.Text = "Taxable Total"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblInvoiceNo
        '
        Me.lblInvoiceNo.BackColor = System.Drawing.SystemColors.Control
        Me.lblInvoiceNo.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblInvoiceNo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInvoiceNo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblInvoiceNo.Location = New System.Drawing.Point(95, 21)
        Me.lblInvoiceNo.Name = "lblInvoiceNo"
        Me.lblInvoiceNo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblInvoiceNo.Size = New System.Drawing.Size(85, 16)
        Me.lblInvoiceNo.TabIndex = 35
        Me.lblInvoiceNo.Text = "lblInvoiceNo"
        '
        'lvwDetails
        '
        Me.lvwDetails.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvwDetails.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.chID, Me.chProduct, Me.chPriceOrig, Me.chDiscount, Me.chPriceNet, Me.chTaxable, Me.chQuantity, Me.chTaxAmt, Me.chSalesRep, Me.chDate, Me.chProject, Me.chDescription})
        Me.lvwDetails.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lvwDetails.GridLines = True
        Me.lvwDetails.Items.AddRange(New System.Windows.Forms.ListViewItem() {ListViewItem1, ListViewItem2})
        Me.lvwDetails.Location = New System.Drawing.Point(10, 42)
        Me.lvwDetails.Name = "lvwDetails"
        Me.lvwDetails.Size = New System.Drawing.Size(661, 106)
        Me.lvwDetails.TabIndex = 34
        Me.lvwDetails.TabStop = False
        Me.lvwDetails.UseCompatibleStateImageBehavior = False
        Me.lvwDetails.View = System.Windows.Forms.View.Details
        '
        'chID
        '
        Me.chID.Text = "ID"
        Me.chID.Width = 40
        '
        'chProduct
        '
        Me.chProduct.Text = "Product"
        Me.chProduct.Width = 100
        '
        'chPriceOrig
        '
        Me.chPriceOrig.Text = "Init Price"
        Me.chPriceOrig.Width = 70
        '
        'chDiscount
        '
        Me.chDiscount.Text = "Discount"
        '
        'chPriceNet
        '
        Me.chPriceNet.Text = "Net Price"
        Me.chPriceNet.Width = 70
        '
        'chTaxable
        '
        Me.chTaxable.Text = "Taxable?"
        '
        'chQuantity
        '
        Me.chQuantity.Text = "Quantity"
        Me.chQuantity.Width = 55
        '
        'chTaxAmt
        '
        Me.chTaxAmt.Text = "Tax Amount"
        Me.chTaxAmt.Width = 90
        '
        'chSalesRep
        '
        Me.chSalesRep.Text = "Sales Rep"
        Me.chSalesRep.Width = 70
        '
        'chDate
        '
        Me.chDate.Text = "Date"
        Me.chDate.Width = 70
        '
        'chProject
        '
        Me.chProject.Text = "Project/Opp"
        Me.chProject.Width = 70
        '
        'chDescription
        '
        Me.chDescription.Text = "Description"
        Me.chDescription.Width = 150
        '
        'lblContactInfoCur
        '
        Me.lblContactInfoCur.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblContactInfoCur.BackColor = System.Drawing.SystemColors.Control
        Me.lblContactInfoCur.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblContactInfoCur.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblContactInfoCur.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblContactInfoCur.Location = New System.Drawing.Point(310, 21)
        Me.lblContactInfoCur.Name = "lblContactInfoCur"
        Me.lblContactInfoCur.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblContactInfoCur.Size = New System.Drawing.Size(374, 15)
        Me.lblContactInfoCur.TabIndex = 33
        Me.lblContactInfoCur.Text = "Contact ID"
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.SystemColors.Control
        Me.Label9.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label9.Location = New System.Drawing.Point(191, 21)
        Me.Label9.Name = "Label9"
        Me.Label9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label9.Size = New System.Drawing.Size(125, 15)
        Me.Label9.TabIndex = 32
        Me.Label9.Text = "Contact Display Name:"
        '
        'lblInvID
        '
        Me.lblInvID.BackColor = System.Drawing.SystemColors.Control
        Me.lblInvID.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblInvID.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInvID.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblInvID.Location = New System.Drawing.Point(12, 21)
        Me.lblInvID.Name = "lblInvID"
        Me.lblInvID.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblInvID.Size = New System.Drawing.Size(85, 16)
        Me.lblInvID.TabIndex = 6
        Me.lblInvID.Text = "Invoice #:"
        Me.lblInvID.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'InvoiceSOQReplaceForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.cmdExit
        Me.ClientSize = New System.Drawing.Size(700, 510)
        Me.Controls.Add(Me.frmInput)
        Me.Controls.Add(Me.frmConfirm)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HelpButton = True
        Me.Location = New System.Drawing.Point(4, 23)
        Me.MinimizeBox = False
        Me.Name = "InvoiceSOQReplaceForm"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Invoice / Sales Order / Quote Replacements"
        Me.frmConfirm.ResumeLayout(False)
        Me.frmConfirm.PerformLayout()
        CType(Me.cboSalesRepNew, System.ComponentModel.ISupportInitialize).EndInit()
        Me.frmInput.ResumeLayout(False)
        Me.frmInput.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
	Public WithEvents Label3 As System.Windows.Forms.Label
	Public WithEvents txtProjectCur As System.Windows.Forms.TextBox
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents txtProjectNew As System.Windows.Forms.TextBox
	Public WithEvents txtContactIDNew As System.Windows.Forms.TextBox
	Public WithEvents txtTaxRateNew As System.Windows.Forms.TextBox
	Public WithEvents txtDiscountRateNew As System.Windows.Forms.TextBox
	Public WithEvents lblContactInfoCur As System.Windows.Forms.Label
	Public WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents lvwDetails As System.Windows.Forms.ListView
    Friend WithEvents chID As System.Windows.Forms.ColumnHeader
    Friend WithEvents chProduct As System.Windows.Forms.ColumnHeader
    Friend WithEvents chPriceOrig As System.Windows.Forms.ColumnHeader
    Friend WithEvents chDiscount As System.Windows.Forms.ColumnHeader
    Friend WithEvents chPriceNet As System.Windows.Forms.ColumnHeader
    Friend WithEvents chTaxable As System.Windows.Forms.ColumnHeader
    Friend WithEvents chTaxAmt As System.Windows.Forms.ColumnHeader
    Friend WithEvents chDescription As System.Windows.Forms.ColumnHeader
    Public WithEvents cmdExit As System.Windows.Forms.Button
    Friend WithEvents chSalesRep As System.Windows.Forms.ColumnHeader
    Friend WithEvents chDate As System.Windows.Forms.ColumnHeader
    Friend WithEvents chProject As System.Windows.Forms.ColumnHeader
    Friend WithEvents cboSalesRepNew As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents chQuantity As System.Windows.Forms.ColumnHeader
    Friend WithEvents dtmDateNew As VBP_Controls.ctlDateBox
    Public WithEvents lblInvoiceNo As System.Windows.Forms.Label
    Public WithEvents cmdProjectFind As System.Windows.Forms.Button
    Public WithEvents cmdContactFind As System.Windows.Forms.Button
    Public WithEvents txtNewContactInfo As System.Windows.Forms.TextBox
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents Label10 As System.Windows.Forms.Label
    Public WithEvents txtTotInvNew As System.Windows.Forms.TextBox
    Public WithEvents txtTotTaxableNew As System.Windows.Forms.TextBox
    Public WithEvents txtTotNonTaxNew As System.Windows.Forms.TextBox
    Public WithEvents txtTotTaxNew As System.Windows.Forms.TextBox
    Public WithEvents txtTotInvCur As System.Windows.Forms.TextBox
    Public WithEvents Label11 As System.Windows.Forms.Label
    Public WithEvents txtTotTaxableCur As System.Windows.Forms.TextBox
    Public WithEvents txtTotNonTaxCur As System.Windows.Forms.TextBox
    Public WithEvents txtTotTaxCur As System.Windows.Forms.TextBox
    Public WithEvents Label13 As System.Windows.Forms.Label
    Public WithEvents Label14 As System.Windows.Forms.Label
    Public WithEvents Label15 As System.Windows.Forms.Label
    Public WithEvents lblProjectBlanked As System.Windows.Forms.Label
    Public WithEvents lblSalesRepBlanked As System.Windows.Forms.Label
#End Region
End Class
