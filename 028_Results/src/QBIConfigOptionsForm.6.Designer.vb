Partial Class QBIConfigOptionsForm
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponentPart3()
		Me._cboQBAcct_9.Name = "_cboQBAcct_9"
		Me._cboQBAcct_9.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboQBAcct_9.Size = New System.Drawing.Size(256, 21)
		Me._cboQBAcct_9.TabIndex = 51
		Me.Label38.BackColor = System.Drawing.Color.Transparent
		Me.Label38.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label38.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label38.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label38.Location = New System.Drawing.Point(8, 90)
		Me.Label38.Name = "Label38"
		Me.Label38.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label38.Size = New System.Drawing.Size(235, 18)
		Me.Label38.TabIndex = 26
		Me.Label38.Text = "Top Level Account for Labor Costs:"
		Me.Label38.TextAlign = System.Drawing.ContentAlignment.TopRight
		Me.dtmLastImpProjCost.HourFormat = VBP_Controls.ctlDateBox.HourFormatType.Format24Hour
		Me.dtmLastImpProjCost.Location = New System.Drawing.Point(376, 19)
		Me.dtmLastImpProjCost.MinuteChange = 0
		Me.dtmLastImpProjCost.MouseIcon = System.Windows.Forms.Cursors.IBeam
		Me.dtmLastImpProjCost.Name = "dtmLastImpProjCost"
		Me.dtmLastImpProjCost.SelLength = 0
		Me.dtmLastImpProjCost.SelStart = 0
		Me.dtmLastImpProjCost.SelText = ""
		Me.dtmLastImpProjCost.ShowCentury = True
		Me.dtmLastImpProjCost.ShowDateDrop = True
		Me.dtmLastImpProjCost.ShowSpinner = True
		Me.dtmLastImpProjCost.ShowTime = False
		Me.dtmLastImpProjCost.Size = New System.Drawing.Size(84, 20)
		Me.dtmLastImpProjCost.TabIndex = 24
		Me.dtmLastImpProjCost.ToolTip = ""
		Me.dtmLastImpProjCost.UseAMPM = False
		Me.dtmLastImpProjCost.Value = New Date(0)
		Me.Label37.BackColor = System.Drawing.Color.Transparent
		Me.Label37.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label37.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label37.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label37.Location = New System.Drawing.Point(270, 22)
		Me.Label37.Name = "Label37"
		Me.Label37.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label37.Size = New System.Drawing.Size(100, 16)
		Me.Label37.TabIndex = 25
		Me.Label37.Text = " Last imported on"
		Me.Label37.TextAlign = System.Drawing.ContentAlignment.TopRight
		Me._SSTab_Options_TabPage1.BackColor = System.Drawing.Color.Transparent
		Me._SSTab_Options_TabPage1.Controls.Add(Me.Frame13)
		Me._SSTab_Options_TabPage1.Controls.Add(Me.frmTaxMatch)
		Me._SSTab_Options_TabPage1.Controls.Add(Me.frmProdLineMatch)
		Me._SSTab_Options_TabPage1.Controls.Add(Me.Frame7)
		Me._SSTab_Options_TabPage1.Controls.Add(Me.Frame1)
		Me._SSTab_Options_TabPage1.Location = New System.Drawing.Point(4, 22)
		Me._SSTab_Options_TabPage1.Name = "_SSTab_Options_TabPage1"
		Me._SSTab_Options_TabPage1.Size = New System.Drawing.Size(770, 494)
		Me._SSTab_Options_TabPage1.TabIndex = 1
		Me._SSTab_Options_TabPage1.Text = "Products Sync."
		Me._SSTab_Options_TabPage1.UseVisualStyleBackColor = True
		Me.Frame13.BackColor = System.Drawing.Color.Transparent
		Me.Frame13.Controls.Add(Me.cbDoImportQtySynch)
		Me.Frame13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame13.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame13.Location = New System.Drawing.Point(8, 271)
		Me.Frame13.Name = "Frame13"
		Me.Frame13.Padding = New System.Windows.Forms.Padding(0)
		Me.Frame13.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame13.Size = New System.Drawing.Size(246, 65)
		Me.Frame13.TabIndex = 30
		Me.Frame13.TabStop = False
		Me.Frame13.Text = "Synchronizing Quantity On Hand"
		Me.Frame13.Visible = False
		Me.cbDoImportQtySynch.BackColor = System.Drawing.Color.Transparent
		Me.cbDoImportQtySynch.Cursor = System.Windows.Forms.Cursors.Default
		Me.cbDoImportQtySynch.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cbDoImportQtySynch.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cbDoImportQtySynch.Location = New System.Drawing.Point(16, 20)
		Me.cbDoImportQtySynch.Name = "cbDoImportQtySynch"
		Me.cbDoImportQtySynch.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cbDoImportQtySynch.Size = New System.Drawing.Size(227, 42)
		Me.cbDoImportQtySynch.TabIndex = 31
		Me.cbDoImportQtySynch.Text = "As part of the All Import Process, do the Import All QB Products Quantities "
		Me.cbDoImportQtySynch.UseVisualStyleBackColor = False
		Me.frmTaxMatch.BackColor = System.Drawing.Color.Transparent
		Me.frmTaxMatch.Controls.Add(Me.chkInvExpNoTaxes)
		Me.frmTaxMatch.Controls.Add(Me.cmdQBITaxUnmatch)
		Me.frmTaxMatch.Controls.Add(Me.cmdQBITaxMatch)
		Me.frmTaxMatch.Controls.Add(Me.lstQBTax)
		Me.frmTaxMatch.Controls.Add(Me.lstResTax)
		Me.frmTaxMatch.Controls.Add(Me.cboQBTaxDflt)
		Me.frmTaxMatch.Controls.Add(Me.cboQBTaxZero)
		Me.frmTaxMatch.Controls.Add(Me.Label28)
		Me.frmTaxMatch.Controls.Add(Me.Label30)
		Me.frmTaxMatch.Controls.Add(Me._Label12_16)
		Me.frmTaxMatch.Controls.Add(Me._Label12_17)
		Me.frmTaxMatch.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.frmTaxMatch.ForeColor = System.Drawing.SystemColors.ControlText
		Me.frmTaxMatch.Location = New System.Drawing.Point(272, 207)
		Me.frmTaxMatch.Name = "frmTaxMatch"
		Me.frmTaxMatch.Padding = New System.Windows.Forms.Padding(0)
		Me.frmTaxMatch.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.frmTaxMatch.Size = New System.Drawing.Size(433, 200)
		Me.frmTaxMatch.TabIndex = 32
		Me.frmTaxMatch.TabStop = False
		Me.frmTaxMatch.Text = "Tax Matching for Invoice Export"
		Me.chkInvExpNoTaxes.BackColor = System.Drawing.Color.Transparent
		Me.chkInvExpNoTaxes.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkInvExpNoTaxes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkInvExpNoTaxes.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkInvExpNoTaxes.Location = New System.Drawing.Point(18, 171)
		Me.chkInvExpNoTaxes.Name = "chkInvExpNoTaxes"
		Me.chkInvExpNoTaxes.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkInvExpNoTaxes.Size = New System.Drawing.Size(400, 18)
		Me.chkInvExpNoTaxes.TabIndex = 43
		Me.chkInvExpNoTaxes.TabStop = False
		Me.chkInvExpNoTaxes.Text = "Ignore Results tax matching -- have QB calculate taxes"
		Me.chkInvExpNoTaxes.UseVisualStyleBackColor = False
		Me.cmdQBITaxUnmatch.BackColor = System.Drawing.SystemColors.Control
		Me.cmdQBITaxUnmatch.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdQBITaxUnmatch.Enabled = False
		Me.cmdQBITaxUnmatch.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdQBITaxUnmatch.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdQBITaxUnmatch.Location = New System.Drawing.Point(168, 77)
		Me.cmdQBITaxUnmatch.Name = "cmdQBITaxUnmatch"
		Me.cmdQBITaxUnmatch.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdQBITaxUnmatch.Size = New System.Drawing.Size(75, 23)
		Me.cmdQBITaxUnmatch.TabIndex = 38
		Me.cmdQBITaxUnmatch.Text = "Unmatch"
		Me.cmdQBITaxUnmatch.UseVisualStyleBackColor = True
		Me.cmdQBITaxMatch.BackColor = System.Drawing.SystemColors.Control
		Me.cmdQBITaxMatch.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdQBITaxMatch.Enabled = False
		Me.cmdQBITaxMatch.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdQBITaxMatch.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdQBITaxMatch.Location = New System.Drawing.Point(169, 46)
		Me.cmdQBITaxMatch.Name = "cmdQBITaxMatch"
		Me.cmdQBITaxMatch.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdQBITaxMatch.Size = New System.Drawing.Size(75, 23)
		Me.cmdQBITaxMatch.TabIndex = 37
		Me.cmdQBITaxMatch.Text = "Match"
		Me.cmdQBITaxMatch.UseVisualStyleBackColor = True
		Me.lstQBTax.BackColor = System.Drawing.SystemColors.Window
		Me.lstQBTax.Cursor = System.Windows.Forms.Cursors.Default
		Me.lstQBTax.Enabled = False
		Me.lstQBTax.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lstQBTax.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lstQBTax.Items.AddRange(New Object(){" "})
		Me.lstQBTax.Location = New System.Drawing.Point(251, 32)
		Me.lstQBTax.Name = "lstQBTax"
		Me.lstQBTax.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lstQBTax.Size = New System.Drawing.Size(126, 82)
		Me.lstQBTax.TabIndex = 36
		Me.lstResTax.BackColor = System.Drawing.SystemColors.Window
		Me.lstResTax.Cursor = System.Windows.Forms.Cursors.Default
		Me.lstResTax.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lstResTax.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lstResTax.Items.AddRange(New Object(){" "})
		Me.lstResTax.Location = New System.Drawing.Point(33, 32)
		Me.lstResTax.Name = "lstResTax"
		Me.lstResTax.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lstResTax.Size = New System.Drawing.Size(128, 82)
		Me.lstResTax.TabIndex = 35
		Me.cboQBTaxDflt.BackColor = System.Drawing.SystemColors.Window
		Me.cboQBTaxDflt.Cursor = System.Windows.Forms.Cursors.Default
		Me.cboQBTaxDflt.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cboQBTaxDflt.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboQBTaxDflt.Location = New System.Drawing.Point(215, 123)
		Me.cboQBTaxDflt.Name = "cboQBTaxDflt"
		Me.cboQBTaxDflt.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cboQBTaxDflt.Size = New System.Drawing.Size(132, 21)
		Me.cboQBTaxDflt.TabIndex = 34
		Me.cboQBTaxDflt.Text = " "
		Me.cboQBTaxZero.BackColor = System.Drawing.SystemColors.Window
		Me.cboQBTaxZero.Cursor = System.Windows.Forms.Cursors.Default
		Me.cboQBTaxZero.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cboQBTaxZero.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboQBTaxZero.Location = New System.Drawing.Point(216, 149)
		Me.cboQBTaxZero.Name = "cboQBTaxZero"
		Me.cboQBTaxZero.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cboQBTaxZero.Size = New System.Drawing.Size(132, 21)
		Me.cboQBTaxZero.TabIndex = 33
		Me.cboQBTaxZero.Text = " "
		Me.Label28.BackColor = System.Drawing.Color.Transparent
		Me.Label28.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label28.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label28.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label28.Location = New System.Drawing.Point(247, 19)
		Me.Label28.Name = "Label28"
		Me.Label28.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label28.Size = New System.Drawing.Size(69, 15)
		Me.Label28.TabIndex = 42
		Me.Label28.Text = "QB Tax Item"
		Me.Label28.TextAlign = System.Drawing.ContentAlignment.TopCenter
		Me.Label30.BackColor = System.Drawing.Color.Transparent
		Me.Label30.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label30.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label30.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label30.Location = New System.Drawing.Point(30, 18)
		Me.Label30.Name = "Label30"
		Me.Label30.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label30.Size = New System.Drawing.Size(69, 15)
		Me.Label30.TabIndex = 41
		Me.Label30.Text = "Bill To State"
		Me.Label30.TextAlign = System.Drawing.ContentAlignment.TopCenter
		Me._Label12_16.BackColor = System.Drawing.Color.Transparent
		Me._Label12_16.Cursor = System.Windows.Forms.Cursors.Default
		Me._Label12_16.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._Label12_16.ForeColor = System.Drawing.SystemColors.ControlText
		Me._Label12_16.Location = New System.Drawing.Point(15, 124)
		Me._Label12_16.Name = "_Label12_16"
		Me._Label12_16.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._Label12_16.Size = New System.Drawing.Size(193, 16)
		Me._Label12_16.TabIndex = 40
		Me._Label12_16.Text = "Default tax if Bill State is not matched"
		Me._Label12_16.TextAlign = System.Drawing.ContentAlignment.TopRight
		Me._Label12_17.BackColor = System.Drawing.Color.Transparent
		Me._Label12_17.Cursor = System.Windows.Forms.Cursors.Default
		Me._Label12_17.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._Label12_17.ForeColor = System.Drawing.SystemColors.ControlText
		Me._Label12_17.Location = New System.Drawing.Point(32, 152)
		Me._Label12_17.Name = "_Label12_17"
		Me._Label12_17.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._Label12_17.Size = New System.Drawing.Size(180, 16)
		Me._Label12_17.TabIndex = 39
		Me._Label12_17.Text = "Tax to use if tax rate is 0% "
		Me._Label12_17.TextAlign = System.Drawing.ContentAlignment.TopRight
		Me.frmProdLineMatch.BackColor = System.Drawing.Color.Transparent
		Me.frmProdLineMatch.Controls.Add(Me.cboDfltProdType)
		Me.frmProdLineMatch.Controls.Add(Me.lstResProdCats)
		Me.frmProdLineMatch.Controls.Add(Me.lstQBItemTypes)
		Me.frmProdLineMatch.Controls.Add(Me.cmdQbiPEMatch)
		Me.frmProdLineMatch.Controls.Add(Me.cmdQbiPEUnmatch)
		Me.frmProdLineMatch.Controls.Add(Me.tabQBAccts)
		Me.frmProdLineMatch.Controls.Add(Me.dtmLastProdExp)
		Me.frmProdLineMatch.Controls.Add(Me._Label12_22)
		Me.frmProdLineMatch.Controls.Add(Me.Label14)
		Me.frmProdLineMatch.Controls.Add(Me.Label13)
		Me.frmProdLineMatch.Controls.Add(Me.Label11)
		Me.frmProdLineMatch.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.frmProdLineMatch.ForeColor = System.Drawing.SystemColors.ControlText
		Me.frmProdLineMatch.Location = New System.Drawing.Point(8, 7)
		Me.frmProdLineMatch.Name = "frmProdLineMatch"
		Me.frmProdLineMatch.Padding = New System.Windows.Forms.Padding(0)
		Me.frmProdLineMatch.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.frmProdLineMatch.Size = New System.Drawing.Size(697, 187)
		Me.frmProdLineMatch.TabIndex = 43
		Me.frmProdLineMatch.TabStop = False
		Me.frmProdLineMatch.Text = "Products Export"
		Me.cboDfltProdType.BackColor = System.Drawing.SystemColors.Window
		Me.cboDfltProdType.Cursor = System.Windows.Forms.Cursors.Default
		Me.cboDfltProdType.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cboDfltProdType.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboDfltProdType.Items.AddRange(New Object(){"Service", "Inventory", "Non-Inventory"})
		Me.cboDfltProdType.Location = New System.Drawing.Point(521, 128)
		Me.cboDfltProdType.Name = "cboDfltProdType"
		Me.cboDfltProdType.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cboDfltProdType.Size = New System.Drawing.Size(90, 21)
		Me.cboDfltProdType.TabIndex = 141
		Me.cboDfltProdType.Text = "Service"
		Me.lstResProdCats.BackColor = System.Drawing.SystemColors.Window
		Me.lstResProdCats.Cursor = System.Windows.Forms.Cursors.Default
		Me.lstResProdCats.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lstResProdCats.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lstResProdCats.Items.AddRange(New Object(){" "})
		Me.lstResProdCats.Location = New System.Drawing.Point(344, 35)
		Me.lstResProdCats.Name = "lstResProdCats"
		Me.lstResProdCats.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lstResProdCats.Size = New System.Drawing.Size(153, 82)
		Me.lstResProdCats.TabIndex = 47
		Me.lstQBItemTypes.BackColor = System.Drawing.SystemColors.Window
		Me.lstQBItemTypes.Cursor = System.Windows.Forms.Cursors.Default
		Me.lstQBItemTypes.Enabled = False
		Me.lstQBItemTypes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lstQBItemTypes.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lstQBItemTypes.Items.AddRange(New Object(){"Service", "Inventory", "Non-Inventory", "Other Charge", "Discount"})
		Me.lstQBItemTypes.Location = New System.Drawing.Point(595, 35)
		Me.lstQBItemTypes.Name = "lstQBItemTypes"
		Me.lstQBItemTypes.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lstQBItemTypes.Size = New System.Drawing.Size(87, 82)
		Me.lstQBItemTypes.TabIndex = 46
		Me.cmdQbiPEMatch.BackColor = System.Drawing.SystemColors.Control
		Me.cmdQbiPEMatch.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdQbiPEMatch.Enabled = False
		Me.cmdQbiPEMatch.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdQbiPEMatch.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdQbiPEMatch.Location = New System.Drawing.Point(508, 51)
		Me.cmdQbiPEMatch.Name = "cmdQbiPEMatch"
		Me.cmdQbiPEMatch.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdQbiPEMatch.Size = New System.Drawing.Size(75, 23)
		Me.cmdQbiPEMatch.TabIndex = 45
		Me.cmdQbiPEMatch.Text = "Match"
		Me.cmdQbiPEMatch.UseVisualStyleBackColor = True
		Me.cmdQbiPEUnmatch.BackColor = System.Drawing.SystemColors.Control
		Me.cmdQbiPEUnmatch.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdQbiPEUnmatch.Enabled = False
		Me.cmdQbiPEUnmatch.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdQbiPEUnmatch.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdQbiPEUnmatch.Location = New System.Drawing.Point(509, 82)
		Me.cmdQbiPEUnmatch.Name = "cmdQbiPEUnmatch"
		Me.cmdQbiPEUnmatch.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdQbiPEUnmatch.Size = New System.Drawing.Size(75, 23)
		Me.cmdQbiPEUnmatch.TabIndex = 44
		Me.cmdQbiPEUnmatch.Text = "Unmatch"
		Me.cmdQbiPEUnmatch.UseVisualStyleBackColor = True
		Me.tabQBAccts.Controls.Add(Me._tabQBAccts_TabPage0)
		Me.tabQBAccts.Controls.Add(Me._tabQBAccts_TabPage1)
		Me.tabQBAccts.Controls.Add(Me._tabQBAccts_TabPage2)
		Me.tabQBAccts.Controls.Add(Me._tabQBAccts_TabPage3)
		Me.tabQBAccts.Controls.Add(Me._tabQBAccts_TabPage4)
		Me.tabQBAccts.Controls.Add(Me._tabQBAccts_TabPage5)
		Me.tabQBAccts.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.tabQBAccts.ItemSize = New System.Drawing.Size(42, 18)
		Me.tabQBAccts.Location = New System.Drawing.Point(8, 32)
		Me.tabQBAccts.Name = "tabQBAccts"
		Me.tabQBAccts.SelectedIndex = 1
		Me.tabQBAccts.Size = New System.Drawing.Size(324, 139)
		Me.tabQBAccts.TabIndex = 48
		Me._tabQBAccts_TabPage0.BackColor = System.Drawing.Color.Transparent
		Me._tabQBAccts_TabPage0.Controls.Add(Me._Label12_0)
		Me._tabQBAccts_TabPage0.Controls.Add(Me._Label12_1)
		Me._tabQBAccts_TabPage0.Controls.Add(Me._Label12_2)
		Me._tabQBAccts_TabPage0.Controls.Add(Me._cboQBAcct_1)
		Me._tabQBAccts_TabPage0.Controls.Add(Me._cboQBAcct_2)
		Me._tabQBAccts_TabPage0.Location = New System.Drawing.Point(4, 22)
		Me._tabQBAccts_TabPage0.Name = "_tabQBAccts_TabPage0"
		Me._tabQBAccts_TabPage0.Size = New System.Drawing.Size(316, 113)
		Me._tabQBAccts_TabPage0.TabIndex = 0
		Me._tabQBAccts_TabPage0.Text = "Service"
		Me._tabQBAccts_TabPage0.UseVisualStyleBackColor = True
		Me._Label12_0.BackColor = System.Drawing.Color.Transparent
		Me._Label12_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._Label12_0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._Label12_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me._Label12_0.Location = New System.Drawing.Point(42, 8)
		Me._Label12_0.Name = "_Label12_0"
		Me._Label12_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._Label12_0.Size = New System.Drawing.Size(210, 16)
		Me._Label12_0.TabIndex = 59
		Me._Label12_0.Text = "Service Products - Accounts in QB"
		Me._Label12_0.TextAlign = System.Drawing.ContentAlignment.TopCenter
		Me._Label12_1.BackColor = System.Drawing.Color.Transparent
		Me._Label12_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._Label12_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._Label12_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me._Label12_1.Location = New System.Drawing.Point(8, 29)
		Me._Label12_1.Name = "_Label12_1"
		Me._Label12_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._Label12_1.Size = New System.Drawing.Size(85, 16)
		Me._Label12_1.TabIndex = 60
		Me._Label12_1.Text = "Income Account"
		Me._Label12_1.TextAlign = System.Drawing.ContentAlignment.TopRight
		Me._Label12_2.BackColor = System.Drawing.Color.Transparent
		Me._Label12_2.Cursor = System.Windows.Forms.Cursors.Default
		Me._Label12_2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._Label12_2.ForeColor = System.Drawing.SystemColors.ControlText
		Me._Label12_2.Location = New System.Drawing.Point(3, 55)
		Me._Label12_2.Name = "_Label12_2"
		Me._Label12_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._Label12_2.Size = New System.Drawing.Size(91, 16)
		Me._Label12_2.TabIndex = 61
		Me._Label12_2.Text = "Expense Account"
		Me._Label12_2.TextAlign = System.Drawing.ContentAlignment.TopRight
		Me._cboQBAcct_1.BackColor = System.Drawing.SystemColors.Window
		Me._cboQBAcct_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboQBAcct_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboQBAcct_1.ForeColor = System.Drawing.SystemColors.WindowText
		Me._cboQBAcct_1.Location = New System.Drawing.Point(101, 27)
		Me._cboQBAcct_1.Name = "_cboQBAcct_1"
		Me._cboQBAcct_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboQBAcct_1.Size = New System.Drawing.Size(178, 21)
		Me._cboQBAcct_1.TabIndex = 49
		Me._cboQBAcct_2.BackColor = System.Drawing.SystemColors.Window
		Me._cboQBAcct_2.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboQBAcct_2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboQBAcct_2.ForeColor = System.Drawing.SystemColors.WindowText
		Me._cboQBAcct_2.Location = New System.Drawing.Point(101, 53)
		Me._cboQBAcct_2.Name = "_cboQBAcct_2"
		Me._cboQBAcct_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboQBAcct_2.Size = New System.Drawing.Size(178, 21)
		Me._cboQBAcct_2.TabIndex = 50
		Me._tabQBAccts_TabPage1.BackColor = System.Drawing.Color.Transparent
		Me._tabQBAccts_TabPage1.Controls.Add(Me._Label12_11)
		Me._tabQBAccts_TabPage1.Controls.Add(Me._Label12_12)
		Me._tabQBAccts_TabPage1.Controls.Add(Me._Label12_13)
		Me._tabQBAccts_TabPage1.Controls.Add(Me._Label12_14)
		Me._tabQBAccts_TabPage1.Controls.Add(Me._cboQBAcct_4)
		Me._tabQBAccts_TabPage1.Controls.Add(Me._cboQBAcct_5)
		Me._tabQBAccts_TabPage1.Controls.Add(Me._cboQBAcct_6)
		Me._tabQBAccts_TabPage1.Location = New System.Drawing.Point(4, 22)
		Me._tabQBAccts_TabPage1.Name = "_tabQBAccts_TabPage1"
		Me._tabQBAccts_TabPage1.Size = New System.Drawing.Size(316, 113)
		Me._tabQBAccts_TabPage1.TabIndex = 1
		Me._tabQBAccts_TabPage1.Text = "Inv"
		Me._tabQBAccts_TabPage1.UseVisualStyleBackColor = True
		Me._Label12_11.BackColor = System.Drawing.Color.Transparent
		Me._Label12_11.Cursor = System.Windows.Forms.Cursors.Default
		Me._Label12_11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._Label12_11.ForeColor = System.Drawing.SystemColors.ControlText
		Me._Label12_11.Location = New System.Drawing.Point(58, 12)
		Me._Label12_11.Name = "_Label12_11"
		Me._Label12_11.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._Label12_11.Size = New System.Drawing.Size(210, 16)
		Me._Label12_11.TabIndex = 70
		Me._Label12_11.Text = "Inventory Products - Accounts in QB"
		Me._Label12_11.TextAlign = System.Drawing.ContentAlignment.TopCenter
		Me._Label12_12.BackColor = System.Drawing.Color.Transparent
		Me._Label12_12.Cursor = System.Windows.Forms.Cursors.Default
		Me._Label12_12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._Label12_12.ForeColor = System.Drawing.SystemColors.ControlText
		Me._Label12_12.Location = New System.Drawing.Point(24, 33)
		Me._Label12_12.Name = "_Label12_12"
		Me._Label12_12.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._Label12_12.Size = New System.Drawing.Size(85, 16)
		Me._Label12_12.TabIndex = 71
		Me._Label12_12.Text = "Income Account"
		Me._Label12_12.TextAlign = System.Drawing.ContentAlignment.TopRight
		Me._Label12_13.BackColor = System.Drawing.Color.Transparent
		Me._Label12_13.Cursor = System.Windows.Forms.Cursors.Default
		Me._Label12_13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._Label12_13.ForeColor = System.Drawing.SystemColors.ControlText
		Me._Label12_13.Location = New System.Drawing.Point(19, 59)
		Me._Label12_13.Name = "_Label12_13"
		Me._Label12_13.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._Label12_13.Size = New System.Drawing.Size(91, 16)
		Me._Label12_13.TabIndex = 72
		Me._Label12_13.Text = "COGS Account"
		Me._Label12_13.TextAlign = System.Drawing.ContentAlignment.TopRight
		Me._Label12_14.BackColor = System.Drawing.Color.Transparent
		Me._Label12_14.Cursor = System.Windows.Forms.Cursors.Default
		Me._Label12_14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._Label12_14.ForeColor = System.Drawing.SystemColors.ControlText
		Me._Label12_14.Location = New System.Drawing.Point(19, 83)
		Me._Label12_14.Name = "_Label12_14"
		Me._Label12_14.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._Label12_14.Size = New System.Drawing.Size(91, 16)
		Me._Label12_14.TabIndex = 73
		Me._Label12_14.Text = "Asset Account"
		Me._Label12_14.TextAlign = System.Drawing.ContentAlignment.TopRight
		Me._cboQBAcct_4.BackColor = System.Drawing.SystemColors.Window
		Me._cboQBAcct_4.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboQBAcct_4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboQBAcct_4.ForeColor = System.Drawing.SystemColors.WindowText
		Me._cboQBAcct_4.Location = New System.Drawing.Point(117, 31)
		Me._cboQBAcct_4.Name = "_cboQBAcct_4"
		Me._cboQBAcct_4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboQBAcct_4.Size = New System.Drawing.Size(178, 21)
		Me._cboQBAcct_4.TabIndex = 56
		Me._cboQBAcct_5.BackColor = System.Drawing.SystemColors.Window
		Me._cboQBAcct_5.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboQBAcct_5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboQBAcct_5.ForeColor = System.Drawing.SystemColors.WindowText
		Me._cboQBAcct_5.Location = New System.Drawing.Point(117, 57)
		Me._cboQBAcct_5.Name = "_cboQBAcct_5"
		Me._cboQBAcct_5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboQBAcct_5.Size = New System.Drawing.Size(178, 21)
		Me._cboQBAcct_5.TabIndex = 57
		Me._cboQBAcct_6.BackColor = System.Drawing.SystemColors.Window
		Me._cboQBAcct_6.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboQBAcct_6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboQBAcct_6.ForeColor = System.Drawing.SystemColors.WindowText
		Me._cboQBAcct_6.Location = New System.Drawing.Point(117, 81)
		Me._cboQBAcct_6.Name = "_cboQBAcct_6"
		Me._cboQBAcct_6.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboQBAcct_6.Size = New System.Drawing.Size(178, 21)
		Me._cboQBAcct_6.TabIndex = 58
		Me._tabQBAccts_TabPage2.BackColor = System.Drawing.Color.Transparent
		Me._tabQBAccts_TabPage2.Controls.Add(Me._Label12_3)
		Me._tabQBAccts_TabPage2.Controls.Add(Me._Label12_4)
		Me._tabQBAccts_TabPage2.Controls.Add(Me._Label12_5)
		Me._tabQBAccts_TabPage2.Controls.Add(Me._cboQBAcct_7)
		Me._tabQBAccts_TabPage2.Controls.Add(Me._cboQBAcct_8)
		Me._tabQBAccts_TabPage2.Location = New System.Drawing.Point(4, 22)
		Me._tabQBAccts_TabPage2.Name = "_tabQBAccts_TabPage2"
		Me._tabQBAccts_TabPage2.Size = New System.Drawing.Size(316, 113)
		Me._tabQBAccts_TabPage2.TabIndex = 2
		Me._tabQBAccts_TabPage2.Text = "Non-Inv"
		Me._tabQBAccts_TabPage2.UseVisualStyleBackColor = True
		Me._Label12_3.BackColor = System.Drawing.Color.Transparent
		Me._Label12_3.Cursor = System.Windows.Forms.Cursors.Default
		Me._Label12_3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._Label12_3.ForeColor = System.Drawing.SystemColors.ControlText
		Me._Label12_3.Location = New System.Drawing.Point(19, 8)
		Me._Label12_3.Name = "_Label12_3"
		Me._Label12_3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._Label12_3.Size = New System.Drawing.Size(249, 16)
		Me._Label12_3.TabIndex = 62
		Me._Label12_3.Text = "Non-Inventory Products - Accounts in QB"
		Me._Label12_3.TextAlign = System.Drawing.ContentAlignment.TopCenter
		Me._Label12_4.BackColor = System.Drawing.Color.Transparent
		Me._Label12_4.Cursor = System.Windows.Forms.Cursors.Default
		Me._Label12_4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._Label12_4.ForeColor = System.Drawing.SystemColors.ControlText
		Me._Label12_4.Location = New System.Drawing.Point(8, 29)
		Me._Label12_4.Name = "_Label12_4"
		Me._Label12_4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._Label12_4.Size = New System.Drawing.Size(85, 16)
		Me._Label12_4.TabIndex = 63
		Me._Label12_4.Text = "Income Account"
		Me._Label12_4.TextAlign = System.Drawing.ContentAlignment.TopRight
		Me._Label12_5.BackColor = System.Drawing.Color.Transparent
		Me._Label12_5.Cursor = System.Windows.Forms.Cursors.Default
		Me._Label12_5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._Label12_5.ForeColor = System.Drawing.SystemColors.ControlText
		Me._Label12_5.Location = New System.Drawing.Point(3, 55)
		Me._Label12_5.Name = "_Label12_5"
		Me._Label12_5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._Label12_5.Size = New System.Drawing.Size(91, 16)
		Me._Label12_5.TabIndex = 64
		Me._Label12_5.Text = "Expense Account"
		Me._Label12_5.TextAlign = System.Drawing.ContentAlignment.TopRight
		Me._cboQBAcct_7.BackColor = System.Drawing.SystemColors.Window
		Me._cboQBAcct_7.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboQBAcct_7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboQBAcct_7.ForeColor = System.Drawing.SystemColors.WindowText
		Me._cboQBAcct_7.Location = New System.Drawing.Point(101, 26)
		Me._cboQBAcct_7.Name = "_cboQBAcct_7"
		Me._cboQBAcct_7.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboQBAcct_7.Size = New System.Drawing.Size(178, 21)
		Me._cboQBAcct_7.TabIndex = 51
		Me._cboQBAcct_8.BackColor = System.Drawing.SystemColors.Window
		Me._cboQBAcct_8.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboQBAcct_8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboQBAcct_8.ForeColor = System.Drawing.SystemColors.WindowText
		Me._cboQBAcct_8.Location = New System.Drawing.Point(101, 52)
		Me._cboQBAcct_8.Name = "_cboQBAcct_8"
		Me._cboQBAcct_8.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboQBAcct_8.Size = New System.Drawing.Size(178, 21)
		Me._cboQBAcct_8.TabIndex = 52
		Me._tabQBAccts_TabPage3.BackColor = System.Drawing.Color.Transparent
		Me._tabQBAccts_TabPage3.Controls.Add(Me._Label12_6)
		Me._tabQBAccts_TabPage3.Controls.Add(Me._Label12_7)
		Me._tabQBAccts_TabPage3.Controls.Add(Me._Label12_8)
		Me._tabQBAccts_TabPage3.Controls.Add(Me._cboQBAcct_10)
		Me._tabQBAccts_TabPage3.Controls.Add(Me._cboQBAcct_11)
		Me._tabQBAccts_TabPage3.Location = New System.Drawing.Point(4, 22)
		Me._tabQBAccts_TabPage3.Name = "_tabQBAccts_TabPage3"
		Me._tabQBAccts_TabPage3.Size = New System.Drawing.Size(316, 113)
		Me._tabQBAccts_TabPage3.TabIndex = 3
		Me._tabQBAccts_TabPage3.Text = "Other"
		Me._tabQBAccts_TabPage3.UseVisualStyleBackColor = True
		Me._Label12_6.BackColor = System.Drawing.Color.Transparent
		Me._Label12_6.Cursor = System.Windows.Forms.Cursors.Default
		Me._Label12_6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._Label12_6.ForeColor = System.Drawing.SystemColors.ControlText
		Me._Label12_6.Location = New System.Drawing.Point(19, 9)
		Me._Label12_6.Name = "_Label12_6"
		Me._Label12_6.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._Label12_6.Size = New System.Drawing.Size(249, 16)
		Me._Label12_6.TabIndex = 65
		Me._Label12_6.Text = "Other Charge Products - Accounts in QB"
		Me._Label12_6.TextAlign = System.Drawing.ContentAlignment.TopCenter
		Me._Label12_7.BackColor = System.Drawing.Color.Transparent
		Me._Label12_7.Cursor = System.Windows.Forms.Cursors.Default
		Me._Label12_7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._Label12_7.ForeColor = System.Drawing.SystemColors.ControlText
		Me._Label12_7.Location = New System.Drawing.Point(8, 30)
		Me._Label12_7.Name = "_Label12_7"
		Me._Label12_7.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._Label12_7.Size = New System.Drawing.Size(85, 16)
		Me._Label12_7.TabIndex = 66
		Me._Label12_7.Text = "Income Account"
		Me._Label12_7.TextAlign = System.Drawing.ContentAlignment.TopRight
		Me._Label12_8.BackColor = System.Drawing.Color.Transparent
		Me._Label12_8.Cursor = System.Windows.Forms.Cursors.Default
		Me._Label12_8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._Label12_8.ForeColor = System.Drawing.SystemColors.ControlText
		Me._Label12_8.Location = New System.Drawing.Point(3, 56)
		Me._Label12_8.Name = "_Label12_8"
		Me._Label12_8.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._Label12_8.Size = New System.Drawing.Size(91, 16)
		Me._Label12_8.TabIndex = 67
		Me._Label12_8.Text = "Expense Account"
		Me._Label12_8.TextAlign = System.Drawing.ContentAlignment.TopRight
		Me._cboQBAcct_10.BackColor = System.Drawing.SystemColors.Window
		Me._cboQBAcct_10.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboQBAcct_10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboQBAcct_10.ForeColor = System.Drawing.SystemColors.WindowText
		Me._cboQBAcct_10.Location = New System.Drawing.Point(101, 28)
		Me._cboQBAcct_10.Name = "_cboQBAcct_10"
		Me._cboQBAcct_10.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboQBAcct_10.Size = New System.Drawing.Size(178, 21)
		Me._cboQBAcct_10.TabIndex = 53
		Me._cboQBAcct_11.BackColor = System.Drawing.SystemColors.Window
		Me._cboQBAcct_11.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboQBAcct_11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboQBAcct_11.ForeColor = System.Drawing.SystemColors.WindowText
		Me._cboQBAcct_11.Location = New System.Drawing.Point(101, 54)
		Me._cboQBAcct_11.Name = "_cboQBAcct_11"
		Me._cboQBAcct_11.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboQBAcct_11.Size = New System.Drawing.Size(178, 21)
		Me._cboQBAcct_11.TabIndex = 54
		Me._tabQBAccts_TabPage4.BackColor = System.Drawing.Color.Transparent
		Me._tabQBAccts_TabPage4.Controls.Add(Me._Label12_9)
		Me._tabQBAccts_TabPage4.Controls.Add(Me._Label12_10)
		Me._tabQBAccts_TabPage4.Controls.Add(Me._cboQBAcct_13)
		Me._tabQBAccts_TabPage4.Location = New System.Drawing.Point(4, 22)
		Me._tabQBAccts_TabPage4.Name = "_tabQBAccts_TabPage4"
		Me._tabQBAccts_TabPage4.Size = New System.Drawing.Size(316, 113)
		Me._tabQBAccts_TabPage4.TabIndex = 4
		Me._tabQBAccts_TabPage4.Text = "Discount"
		Me._tabQBAccts_TabPage4.UseVisualStyleBackColor = True
		Me._Label12_9.BackColor = System.Drawing.Color.Transparent
		Me._Label12_9.Cursor = System.Windows.Forms.Cursors.Default
		Me._Label12_9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._Label12_9.ForeColor = System.Drawing.SystemColors.ControlText
		Me._Label12_9.Location = New System.Drawing.Point(8, 11)
		Me._Label12_9.Name = "_Label12_9"
		Me._Label12_9.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._Label12_9.Size = New System.Drawing.Size(249, 16)
		Me._Label12_9.TabIndex = 68
		Me._Label12_9.Text = "Discount Products - Account in QB"
		Me._Label12_9.TextAlign = System.Drawing.ContentAlignment.TopCenter
		Me._Label12_10.BackColor = System.Drawing.Color.Transparent
		Me._Label12_10.Cursor = System.Windows.Forms.Cursors.Default
		Me._Label12_10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._Label12_10.ForeColor = System.Drawing.SystemColors.ControlText
		Me._Label12_10.Location = New System.Drawing.Point(4, 33)
		Me._Label12_10.Name = "_Label12_10"
		Me._Label12_10.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._Label12_10.Size = New System.Drawing.Size(85, 16)
		Me._Label12_10.TabIndex = 69
		Me._Label12_10.Text = "Account"
		Me._Label12_10.TextAlign = System.Drawing.ContentAlignment.TopRight
		Me._cboQBAcct_13.BackColor = System.Drawing.SystemColors.Window
		Me._cboQBAcct_13.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboQBAcct_13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboQBAcct_13.ForeColor = System.Drawing.SystemColors.WindowText
		Me._cboQBAcct_13.Location = New System.Drawing.Point(97, 30)
		Me._cboQBAcct_13.Name = "_cboQBAcct_13"
		Me._cboQBAcct_13.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboQBAcct_13.Size = New System.Drawing.Size(178, 21)
		Me._cboQBAcct_13.TabIndex = 55
		Me._tabQBAccts_TabPage5.BackColor = System.Drawing.Color.Transparent
		Me._tabQBAccts_TabPage5.Controls.Add(Me._Label12_24)
		Me._tabQBAccts_TabPage5.Controls.Add(Me._Label12_25)
		Me._tabQBAccts_TabPage5.Controls.Add(Me._cboQBAcct_14)
		Me._tabQBAccts_TabPage5.Location = New System.Drawing.Point(4, 22)
		Me._tabQBAccts_TabPage5.Name = "_tabQBAccts_TabPage5"
		Me._tabQBAccts_TabPage5.Size = New System.Drawing.Size(316, 113)
		Me._tabQBAccts_TabPage5.TabIndex = 5
		Me._tabQBAccts_TabPage5.Text = "QOH"
		Me._tabQBAccts_TabPage5.UseVisualStyleBackColor = True
		Me._Label12_24.BackColor = System.Drawing.Color.Transparent
		Me._Label12_24.Cursor = System.Windows.Forms.Cursors.Default
		Me._Label12_24.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._Label12_24.ForeColor = System.Drawing.SystemColors.ControlText
		Me._Label12_24.Location = New System.Drawing.Point(8, 30)
		Me._Label12_24.Name = "_Label12_24"
		Me._Label12_24.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._Label12_24.Size = New System.Drawing.Size(73, 16)
		Me._Label12_24.TabIndex = 153
		Me._Label12_24.Text = "Account"
		Me._Label12_24.TextAlign = System.Drawing.ContentAlignment.TopRight
		Me._Label12_25.BackColor = System.Drawing.Color.Transparent
		Me._Label12_25.Cursor = System.Windows.Forms.Cursors.Default
		Me._Label12_25.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._Label12_25.ForeColor = System.Drawing.SystemColors.ControlText
		Me._Label12_25.Location = New System.Drawing.Point(14, 9)
		Me._Label12_25.Name = "_Label12_25"
		Me._Label12_25.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._Label12_25.Size = New System.Drawing.Size(238, 16)
		Me._Label12_25.TabIndex = 154
		Me._Label12_25.Text = "Quantity On Hand Adjustment Account"
		Me._Label12_25.TextAlign = System.Drawing.ContentAlignment.TopCenter
		Me._cboQBAcct_14.BackColor = System.Drawing.SystemColors.Window
		Me._cboQBAcct_14.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboQBAcct_14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboQBAcct_14.ForeColor = System.Drawing.SystemColors.WindowText
		Me._cboQBAcct_14.Location = New System.Drawing.Point(85, 28)
		Me._cboQBAcct_14.Name = "_cboQBAcct_14"
		Me._cboQBAcct_14.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboQBAcct_14.Size = New System.Drawing.Size(178, 21)
		Me._cboQBAcct_14.TabIndex = 152
		Me.dtmLastProdExp.HourFormat = VBP_Controls.ctlDateBox.HourFormatType.Format24Hour
		Me.dtmLastProdExp.Location = New System.Drawing.Point(523, 153)
		Me.dtmLastProdExp.MinuteChange = 0
		Me.dtmLastProdExp.MouseIcon = System.Windows.Forms.Cursors.IBeam
		Me.dtmLastProdExp.Name = "dtmLastProdExp"
		Me.dtmLastProdExp.SelLength = 0
		Me.dtmLastProdExp.SelStart = 0
		Me.dtmLastProdExp.SelText = ""
		Me.dtmLastProdExp.ShowCentury = True
		Me.dtmLastProdExp.ShowDateDrop = True
		Me.dtmLastProdExp.ShowSpinner = True
		Me.dtmLastProdExp.ShowTime = False
		Me.dtmLastProdExp.Size = New System.Drawing.Size(84, 20)
		Me.dtmLastProdExp.TabIndex = 74
		Me.dtmLastProdExp.ToolTip = ""
		Me.dtmLastProdExp.UseAMPM = False
		Me.dtmLastProdExp.Value = New Date(0)
		Me._Label12_22.AutoSize = True
		Me._Label12_22.BackColor = System.Drawing.Color.Transparent
		Me._Label12_22.Cursor = System.Windows.Forms.Cursors.Default
		Me._Label12_22.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._Label12_22.ForeColor = System.Drawing.SystemColors.ControlText
		Me._Label12_22.Location = New System.Drawing.Point(348, 132)
		Me._Label12_22.Name = "_Label12_22"
		Me._Label12_22.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._Label12_22.Size = New System.Drawing.Size(169, 13)
		Me._Label12_22.TabIndex = 142
		Me._Label12_22.Text = "Default QuickBooks Product Type"
		Me._Label12_22.TextAlign = System.Drawing.ContentAlignment.TopRight
		Me.Label14.BackColor = System.Drawing.Color.Transparent
		Me.Label14.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label14.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label14.Location = New System.Drawing.Point(344, 16)
		Me.Label14.Name = "Label14"
		Me.Label14.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label14.Size = New System.Drawing.Size(298, 15)
		Me.Label14.TabIndex = 77
		Me.Label14.Text = "Match each Results Product Line to a QuickBooks Product Type"
		Me.Label13.BackColor = System.Drawing.Color.Transparent
		Me.Label13.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label13.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label13.Location = New System.Drawing.Point(8, 16)
		Me.Label13.Name = "Label13"
		Me.Label13.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label13.Size = New System.Drawing.Size(258, 15)
		Me.Label13.TabIndex = 76
		Me.Label13.Text = " Account Info for Creating New QB Products"
		Me.Label11.AutoSize = True
		Me.Label11.BackColor = System.Drawing.Color.Transparent
		Me.Label11.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label11.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label11.Location = New System.Drawing.Point(428, 155)
		Me.Label11.Name = "Label11"
		Me.Label11.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label11.Size = New System.Drawing.Size(89, 13)
		Me.Label11.TabIndex = 75
		Me.Label11.Text = " Last exported on"
		Me.Frame7.BackColor = System.Drawing.Color.Transparent
		Me.Frame7.Controls.Add(Me.dtmLastProdImp)
		Me.Frame7.Controls.Add(Me.Label17)
		Me.Frame7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame7.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame7.Location = New System.Drawing.Point(8, 207)
		Me.Frame7.Name = "Frame7"
		Me.Frame7.Padding = New System.Windows.Forms.Padding(0)
		Me.Frame7.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame7.Size = New System.Drawing.Size(246, 49)
		Me.Frame7.TabIndex = 78
		Me.Frame7.TabStop = False
		Me.Frame7.Text = "Products (QB Items) Import"
		Me.dtmLastProdImp.HourFormat = VBP_Controls.ctlDateBox.HourFormatType.Format24Hour
		Me.dtmLastProdImp.Location = New System.Drawing.Point(105, 20)
		Me.dtmLastProdImp.MinuteChange = 0
		Me.dtmLastProdImp.MouseIcon = System.Windows.Forms.Cursors.IBeam
		Me.dtmLastProdImp.Name = "dtmLastProdImp"
		Me.dtmLastProdImp.SelLength = 0
		Me.dtmLastProdImp.SelStart = 0
		Me.dtmLastProdImp.SelText = ""
		Me.dtmLastProdImp.ShowCentury = True
		Me.dtmLastProdImp.ShowDateDrop = True
		Me.dtmLastProdImp.ShowSpinner = True
		Me.dtmLastProdImp.ShowTime = False
		Me.dtmLastProdImp.Size = New System.Drawing.Size(84, 20)
		Me.dtmLastProdImp.TabIndex = 79
		Me.dtmLastProdImp.ToolTip = ""
		Me.dtmLastProdImp.UseAMPM = False
		Me.dtmLastProdImp.Value = New Date(0)
		Me.Label17.BackColor = System.Drawing.Color.Transparent
		Me.Label17.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label17.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label17.Location = New System.Drawing.Point(10, 22)
		Me.Label17.Name = "Label17"
		Me.Label17.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label17.Size = New System.Drawing.Size(92, 15)
		Me.Label17.TabIndex = 80
		Me.Label17.Text = " Last imported on"
		Me.Frame1.BackColor = System.Drawing.Color.Transparent
		Me.Frame1.Controls.Add(Me.dtmLastPriceImp)
		Me.Frame1.Controls.Add(Me.Label26)
		Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame1.Location = New System.Drawing.Point(8, 342)
		Me.Frame1.Name = "Frame1"
		Me.Frame1.Padding = New System.Windows.Forms.Padding(0)
		Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame1.Size = New System.Drawing.Size(246, 49)
		Me.Frame1.TabIndex = 128
		Me.Frame1.TabStop = False
		Me.Frame1.Text = "Price Level Import"
		Me.dtmLastPriceImp.HourFormat = VBP_Controls.ctlDateBox.HourFormatType.Format24Hour
		Me.dtmLastPriceImp.Location = New System.Drawing.Point(105, 20)
		Me.dtmLastPriceImp.MinuteChange = 0
		Me.dtmLastPriceImp.MouseIcon = System.Windows.Forms.Cursors.IBeam
		Me.dtmLastPriceImp.Name = "dtmLastPriceImp"
		Me.dtmLastPriceImp.SelLength = 0
		Me.dtmLastPriceImp.SelStart = 0
		Me.dtmLastPriceImp.SelText = ""
		Me.dtmLastPriceImp.ShowCentury = True
		Me.dtmLastPriceImp.ShowDateDrop = True
		Me.dtmLastPriceImp.ShowSpinner = True
		Me.dtmLastPriceImp.ShowTime = False
		Me.dtmLastPriceImp.Size = New System.Drawing.Size(84, 20)
		Me.dtmLastPriceImp.TabIndex = 129
		Me.dtmLastPriceImp.ToolTip = ""
		Me.dtmLastPriceImp.UseAMPM = False
		Me.dtmLastPriceImp.Value = New Date(0)
		Me.Label26.BackColor = System.Drawing.Color.Transparent
		Me.Label26.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label26.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label26.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label26.Location = New System.Drawing.Point(10, 22)
		Me.Label26.Name = "Label26"
		Me.Label26.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label26.Size = New System.Drawing.Size(92, 15)
		Me.Label26.TabIndex = 130
		Me.Label26.Text = " Last imported on"
		Me._SSTab_Options_TabPage2.BackColor = System.Drawing.Color.Transparent
		Me._SSTab_Options_TabPage2.Controls.Add(Me.tb1)
		Me._SSTab_Options_TabPage2.Controls.Add(Me.frmTermsMatch)
		Me._SSTab_Options_TabPage2.Controls.Add(Me.frmPayTypesMatch)
		Me._SSTab_Options_TabPage2.Controls.Add(Me.Frame8)
		Me._SSTab_Options_TabPage2.Controls.Add(Me.Frame5)
		Me._SSTab_Options_TabPage2.Controls.Add(Me.Frame6)
		Me._SSTab_Options_TabPage2.Controls.Add(Me.frmSalesRepMatch)
		Me._SSTab_Options_TabPage2.Location = New System.Drawing.Point(4, 22)
		Me._SSTab_Options_TabPage2.Name = "_SSTab_Options_TabPage2"
		Me._SSTab_Options_TabPage2.Size = New System.Drawing.Size(770, 494)
		Me._SSTab_Options_TabPage2.TabIndex = 2
		Me._SSTab_Options_TabPage2.Text = "Invoices && Payments Sync."
		Me._SSTab_Options_TabPage2.UseVisualStyleBackColor = True
		Me.tb1.Location = New System.Drawing.Point(320, 414)
		Me.tb1.Multiline = True
		Me.tb1.Name = "tb1"
		Me.tb1.Size = New System.Drawing.Size(332, 47)
		Me.tb1.TabIndex = 111
		Me.tb1.Visible = False
		Me.frmTermsMatch.BackColor = System.Drawing.Color.Transparent
		Me.frmTermsMatch.Controls.Add(Me.cmdQbiTermUnmatch)
		Me.frmTermsMatch.Controls.Add(Me.cmdQbiTermMatch)
		Me.frmTermsMatch.Controls.Add(Me.lstQBTerms)
		Me.frmTermsMatch.Controls.Add(Me.lstResTerms)
		Me.frmTermsMatch.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.frmTermsMatch.ForeColor = System.Drawing.SystemColors.ControlText
		Me.frmTermsMatch.Location = New System.Drawing.Point(287, 146)
		Me.frmTermsMatch.Name = "frmTermsMatch"
		Me.frmTermsMatch.Padding = New System.Windows.Forms.Padding(0)
		Me.frmTermsMatch.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.frmTermsMatch.Size = New System.Drawing.Size(419, 122)
		Me.frmTermsMatch.TabIndex = 81
		Me.frmTermsMatch.TabStop = False
	End Sub
#End Region 
End Class
