Partial Class QBIConfigOptionsForm
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponentPart5()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(QBIConfigOptionsForm))
        Me.cbDoVendors.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbDoVendors.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cbDoVendors.Location = New System.Drawing.Point(275, 78)
        Me.cbDoVendors.Name = "cbDoVendors"
        Me.cbDoVendors.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cbDoVendors.Size = New System.Drawing.Size(155, 17)
        Me.cbDoVendors.TabIndex = 9
        Me.cbDoVendors.TabStop = False
        Me.cbDoVendors.Text = "Bill Vendors"
        Me.cbDoVendors.UseVisualStyleBackColor = False
        Me.dtmStartDate.HourFormat = VBP_Controls.ctlDateBox.HourFormatType.Format12Hour
        Me.dtmStartDate.Location = New System.Drawing.Point(56, 21)
        Me.dtmStartDate.MinuteChange = 0
        Me.dtmStartDate.MouseIcon = System.Windows.Forms.Cursors.IBeam
        Me.dtmStartDate.Name = "dtmStartDate"
        Me.dtmStartDate.SelLength = 0
        Me.dtmStartDate.SelStart = 0
        Me.dtmStartDate.SelText = ""
        Me.dtmStartDate.ShowCentury = True
        Me.dtmStartDate.ShowDateDrop = True
        Me.dtmStartDate.ShowSpinner = True
        Me.dtmStartDate.ShowTime = False
        Me.dtmStartDate.Size = New System.Drawing.Size(84, 20)
        Me.dtmStartDate.TabIndex = 0
        Me.dtmStartDate.ToolTip = ""
        Me.dtmStartDate.UseAMPM = False
        Me.dtmStartDate.Value = New Date(0)
        Me.lblStarting.BackColor = System.Drawing.Color.Transparent
        Me.lblStarting.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblStarting.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStarting.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblStarting.Location = New System.Drawing.Point(8, 21)
        Me.lblStarting.Name = "lblStarting"
        Me.lblStarting.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblStarting.Size = New System.Drawing.Size(49, 17)
        Me.lblStarting.TabIndex = 139
        Me.lblStarting.Text = "Starting "
        Me.lblStarting.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.Frame17.BackColor = System.Drawing.Color.Transparent
        Me.Frame17.Controls.Add(Me.chkNoCustomerModifyOnExport)
        Me.Frame17.Controls.Add(Me.chkNoCustomerModifyOnImport)
        Me.Frame17.Controls.Add(Me.chkPriceLevels)
        Me.Frame17.Controls.Add(Me.chkModAddDel)
        Me.Frame17.Controls.Add(Me.chkClassToClass)
        Me.Frame17.Controls.Add(Me.chkQBWriteBack)
        Me.Frame17.Controls.Add(Me.chkResInvToQBRef)
        Me.Frame17.Controls.Add(Me.cboJobUpTo)
        Me.Frame17.Controls.Add(Me.chkProjToJob)
        Me.Frame17.Controls.Add(Me.chkRepToClass)
        Me.Frame17.Controls.Add(Me._Label12_23)
        Me.Frame17.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame17.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame17.Location = New System.Drawing.Point(8, 314)
        Me.Frame17.Name = "Frame17"
        Me.Frame17.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame17.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame17.Size = New System.Drawing.Size(696, 129)
        Me.Frame17.TabIndex = 143
        Me.Frame17.TabStop = False
        Me.Frame17.Text = "Misc Overall Processing Options"
        Me.chkNoCustomerModifyOnExport.BackColor = System.Drawing.Color.Transparent
        Me.chkNoCustomerModifyOnExport.Checked = True
        Me.chkNoCustomerModifyOnExport.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkNoCustomerModifyOnExport.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkNoCustomerModifyOnExport.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkNoCustomerModifyOnExport.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkNoCustomerModifyOnExport.Location = New System.Drawing.Point(322, 108)
        Me.chkNoCustomerModifyOnExport.Name = "chkNoCustomerModifyOnExport"
        Me.chkNoCustomerModifyOnExport.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkNoCustomerModifyOnExport.Size = New System.Drawing.Size(362, 18)
        Me.chkNoCustomerModifyOnExport.TabIndex = 10
        Me.chkNoCustomerModifyOnExport.TabStop = False
        Me.chkNoCustomerModifyOnExport.Text = "On export from Results, do not modify existing QB Customers && Vendors"
        Me.chkNoCustomerModifyOnExport.UseVisualStyleBackColor = False
        Me.chkNoCustomerModifyOnImport.BackColor = System.Drawing.Color.Transparent
        Me.chkNoCustomerModifyOnImport.Checked = True
        Me.chkNoCustomerModifyOnImport.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkNoCustomerModifyOnImport.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkNoCustomerModifyOnImport.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkNoCustomerModifyOnImport.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkNoCustomerModifyOnImport.Location = New System.Drawing.Point(8, 108)
        Me.chkNoCustomerModifyOnImport.Name = "chkNoCustomerModifyOnImport"
        Me.chkNoCustomerModifyOnImport.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkNoCustomerModifyOnImport.Size = New System.Drawing.Size(308, 17)
        Me.chkNoCustomerModifyOnImport.TabIndex = 9
        Me.chkNoCustomerModifyOnImport.TabStop = False
        Me.chkNoCustomerModifyOnImport.Text = "On import from QB, do not modify existing Results contacts"
        Me.chkNoCustomerModifyOnImport.UseVisualStyleBackColor = False
        Me.chkPriceLevels.BackColor = System.Drawing.Color.Transparent
        Me.chkPriceLevels.Checked = True
        Me.chkPriceLevels.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkPriceLevels.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkPriceLevels.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPriceLevels.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkPriceLevels.Location = New System.Drawing.Point(8, 85)
        Me.chkPriceLevels.Name = "chkPriceLevels"
        Me.chkPriceLevels.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkPriceLevels.Size = New System.Drawing.Size(391, 17)
        Me.chkPriceLevels.TabIndex = 8
        Me.chkPriceLevels.TabStop = False
        Me.chkPriceLevels.Text = "Use QB Price Levels  (only 'Per Item' levels are supported - 'Fixed %' are not)"
        Me.chkPriceLevels.UseVisualStyleBackColor = False
        Me.chkModAddDel.BackColor = System.Drawing.Color.Transparent
        Me.chkModAddDel.Checked = True
        Me.chkModAddDel.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkModAddDel.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkModAddDel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkModAddDel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkModAddDel.Location = New System.Drawing.Point(8, 62)
        Me.chkModAddDel.Name = "chkModAddDel"
        Me.chkModAddDel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkModAddDel.Size = New System.Drawing.Size(685, 17)
        Me.chkModAddDel.TabIndex = 2
        Me.chkModAddDel.TabStop = False
        Me.chkModAddDel.Text = "Allow Synch to update QB with all additions && deletions of Line Items of Invoices and Sales Orders previously Exported to QB?"
        Me.chkModAddDel.UseVisualStyleBackColor = False
        Me.chkClassToClass.BackColor = System.Drawing.Color.Transparent
        Me.chkClassToClass.Checked = True
        Me.chkClassToClass.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkClassToClass.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkClassToClass.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkClassToClass.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkClassToClass.Location = New System.Drawing.Point(8, 40)
        Me.chkClassToClass.Name = "chkClassToClass"
        Me.chkClassToClass.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkClassToClass.Size = New System.Drawing.Size(192, 17)
        Me.chkClassToClass.TabIndex = 1
        Me.chkClassToClass.TabStop = False
        Me.chkClassToClass.Text = "Synch Results Class with QB Class"
        Me.chkClassToClass.UseVisualStyleBackColor = False
        Me.chkQBWriteBack.BackColor = System.Drawing.Color.Transparent
        Me.chkQBWriteBack.Checked = True
        Me.chkQBWriteBack.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkQBWriteBack.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkQBWriteBack.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkQBWriteBack.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkQBWriteBack.Location = New System.Drawing.Point(8, 19)
        Me.chkQBWriteBack.Name = "chkQBWriteBack"
        Me.chkQBWriteBack.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkQBWriteBack.Size = New System.Drawing.Size(323, 17)
        Me.chkQBWriteBack.TabIndex = 0
        Me.chkQBWriteBack.TabStop = False
        Me.chkQBWriteBack.Text = "Write the Results ID into the QuickBooks Notes of a Contact"
        Me.chkQBWriteBack.UseVisualStyleBackColor = False
        Me.chkResInvToQBRef.BackColor = System.Drawing.Color.Transparent
        Me.chkResInvToQBRef.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkResInvToQBRef.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkResInvToQBRef.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkResInvToQBRef.Location = New System.Drawing.Point(338, 19)
        Me.chkResInvToQBRef.Name = "chkResInvToQBRef"
        Me.chkResInvToQBRef.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkResInvToQBRef.Size = New System.Drawing.Size(353, 17)
        Me.chkResInvToQBRef.TabIndex = 4
        Me.chkResInvToQBRef.TabStop = False
        Me.chkResInvToQBRef.Text = "Use the Results Quote, S.O. and Invoice # as the QB Reference #"
        Me.chkResInvToQBRef.UseVisualStyleBackColor = False
        Me.cboJobUpTo.BackColor = System.Drawing.SystemColors.Window
        Me.cboJobUpTo.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboJobUpTo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboJobUpTo.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboJobUpTo.Items.AddRange(New Object() {"Space", "Double-space", "-", ",", ".", "^", "%", "/", "\", "]", "[", "(", ")"})
        Me.cboJobUpTo.Location = New System.Drawing.Point(577, 84)
        Me.cboJobUpTo.Name = "cboJobUpTo"
        Me.cboJobUpTo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboJobUpTo.Size = New System.Drawing.Size(97, 21)
        Me.cboJobUpTo.TabIndex = 7
        Me.cboJobUpTo.Visible = False
        Me.chkProjToJob.BackColor = System.Drawing.Color.Transparent
        Me.chkProjToJob.Checked = True
        Me.chkProjToJob.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkProjToJob.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkProjToJob.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkProjToJob.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkProjToJob.Location = New System.Drawing.Point(431, 41)
        Me.chkProjToJob.Name = "chkProjToJob"
        Me.chkProjToJob.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkProjToJob.Size = New System.Drawing.Size(252, 17)
        Me.chkProjToJob.TabIndex = 5
        Me.chkProjToJob.TabStop = False
        Me.chkProjToJob.Text = "Use Results Projects as  QB Jobs for Customers"
        Me.chkProjToJob.UseVisualStyleBackColor = False
        Me.chkProjToJob.Visible = False
        Me.chkRepToClass.BackColor = System.Drawing.Color.Transparent
        Me.chkRepToClass.Checked = True
        Me.chkRepToClass.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkRepToClass.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkRepToClass.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkRepToClass.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkRepToClass.Location = New System.Drawing.Point(216, 41)
        Me.chkRepToClass.Name = "chkRepToClass"
        Me.chkRepToClass.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkRepToClass.Size = New System.Drawing.Size(207, 17)
        Me.chkRepToClass.TabIndex = 3
        Me.chkRepToClass.TabStop = False
        Me.chkRepToClass.Text = "Export Results Sales Rep to QB Class"
        Me.chkRepToClass.UseVisualStyleBackColor = False
        Me.chkRepToClass.Visible = False
        Me._Label12_23.BackColor = System.Drawing.Color.Transparent
        Me._Label12_23.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label12_23.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Label12_23.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Label12_23.Location = New System.Drawing.Point(397, 86)
        Me._Label12_23.Name = "_Label12_23"
        Me._Label12_23.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label12_23.Size = New System.Drawing.Size(182, 16)
        Me._Label12_23.TabIndex = 6
        Me._Label12_23.Text = "Match to QB Job up to this character"
        Me._Label12_23.Visible = False
        Me.Frame16.BackColor = System.Drawing.Color.Transparent
        Me.Frame16.Controls.Add(Me.chkEstimateImportInactive)
        Me.Frame16.Controls.Add(Me.dtmLastExpPO)
        Me.Frame16.Controls.Add(Me.Label39)
        Me.Frame16.Controls.Add(Me.dtmLastExpSO)
        Me.Frame16.Controls.Add(Me.Label12)
        Me.Frame16.Controls.Add(Me.dtmLastExpQuote)
        Me.Frame16.Controls.Add(Me.Label35)
        Me.Frame16.Controls.Add(Me.dtmLastImpEst)
        Me.Frame16.Controls.Add(Me.dtmLastImpSO)
        Me.Frame16.Controls.Add(Me.dtmLastImpPO)
        Me.Frame16.Controls.Add(Me.Label33)
        Me.Frame16.Controls.Add(Me.Label32)
        Me.Frame16.Controls.Add(Me.Label31)
        Me.Frame16.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame16.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame16.Location = New System.Drawing.Point(8, 202)
        Me.Frame16.Name = "Frame16"
        Me.Frame16.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame16.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame16.Size = New System.Drawing.Size(354, 109)
        Me.Frame16.TabIndex = 162
        Me.Frame16.TabStop = False
        Me.Frame16.Text = "Sales Orders, Purchase Orders, Estimates / Quotes"
        Me.chkEstimateImportInactive.BackColor = System.Drawing.Color.Transparent
        Me.chkEstimateImportInactive.Checked = True
        Me.chkEstimateImportInactive.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkEstimateImportInactive.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkEstimateImportInactive.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkEstimateImportInactive.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkEstimateImportInactive.Location = New System.Drawing.Point(8, 65)
        Me.chkEstimateImportInactive.Name = "chkEstimateImportInactive"
        Me.chkEstimateImportInactive.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkEstimateImportInactive.Size = New System.Drawing.Size(235, 17)
        Me.chkEstimateImportInactive.TabIndex = 176
        Me.chkEstimateImportInactive.TabStop = False
        Me.chkEstimateImportInactive.Text = "Import inactive Estimates"
        Me.chkEstimateImportInactive.UseVisualStyleBackColor = False
        Me.dtmLastExpPO.HourFormat = VBP_Controls.ctlDateBox.HourFormatType.Format12Hour
        Me.dtmLastExpPO.Location = New System.Drawing.Point(267, 84)
        Me.dtmLastExpPO.MinuteChange = 0
        Me.dtmLastExpPO.MouseIcon = System.Windows.Forms.Cursors.IBeam
        Me.dtmLastExpPO.Name = "dtmLastExpPO"
        Me.dtmLastExpPO.SelLength = 0
        Me.dtmLastExpPO.SelStart = 0
        Me.dtmLastExpPO.SelText = ""
        Me.dtmLastExpPO.ShowCentury = True
        Me.dtmLastExpPO.ShowDateDrop = True
        Me.dtmLastExpPO.ShowSpinner = True
        Me.dtmLastExpPO.ShowTime = False
        Me.dtmLastExpPO.Size = New System.Drawing.Size(84, 20)
        Me.dtmLastExpPO.TabIndex = 174
        Me.dtmLastExpPO.ToolTip = ""
        Me.dtmLastExpPO.UseAMPM = False
        Me.dtmLastExpPO.Value = New Date(0)
        Me.Label39.BackColor = System.Drawing.Color.Transparent
        Me.Label39.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label39.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label39.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label39.Location = New System.Drawing.Point(200, 86)
        Me.Label39.Name = "Label39"
        Me.Label39.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label39.Size = New System.Drawing.Size(63, 16)
        Me.Label39.TabIndex = 175
        Me.Label39.Text = "P.O. Export"
        Me.Label39.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.dtmLastExpSO.HourFormat = VBP_Controls.ctlDateBox.HourFormatType.Format12Hour
        Me.dtmLastExpSO.Location = New System.Drawing.Point(266, 21)
        Me.dtmLastExpSO.MinuteChange = 0
        Me.dtmLastExpSO.MouseIcon = System.Windows.Forms.Cursors.IBeam
        Me.dtmLastExpSO.Name = "dtmLastExpSO"
        Me.dtmLastExpSO.SelLength = 0
        Me.dtmLastExpSO.SelStart = 0
        Me.dtmLastExpSO.SelText = ""
        Me.dtmLastExpSO.ShowCentury = True
        Me.dtmLastExpSO.ShowDateDrop = True
        Me.dtmLastExpSO.ShowSpinner = True
        Me.dtmLastExpSO.ShowTime = False
        Me.dtmLastExpSO.Size = New System.Drawing.Size(84, 20)
        Me.dtmLastExpSO.TabIndex = 4
        Me.dtmLastExpSO.ToolTip = ""
        Me.dtmLastExpSO.UseAMPM = False
        Me.dtmLastExpSO.Value = New Date(0)
        Me.Label12.BackColor = System.Drawing.Color.Transparent
        Me.Label12.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label12.Location = New System.Drawing.Point(203, 46)
        Me.Label12.Name = "Label12"
        Me.Label12.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label12.Size = New System.Drawing.Size(59, 16)
        Me.Label12.TabIndex = 173
        Me.Label12.Text = "Quote Exp"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.dtmLastExpQuote.HourFormat = VBP_Controls.ctlDateBox.HourFormatType.Format12Hour
        Me.dtmLastExpQuote.Location = New System.Drawing.Point(266, 44)
        Me.dtmLastExpQuote.MinuteChange = 0
        Me.dtmLastExpQuote.MouseIcon = System.Windows.Forms.Cursors.IBeam
        Me.dtmLastExpQuote.Name = "dtmLastExpQuote"
        Me.dtmLastExpQuote.SelLength = 0
        Me.dtmLastExpQuote.SelStart = 0
        Me.dtmLastExpQuote.SelText = ""
        Me.dtmLastExpQuote.ShowCentury = True
        Me.dtmLastExpQuote.ShowDateDrop = True
        Me.dtmLastExpQuote.ShowSpinner = True
        Me.dtmLastExpQuote.ShowTime = False
        Me.dtmLastExpQuote.Size = New System.Drawing.Size(84, 20)
        Me.dtmLastExpQuote.TabIndex = 172
        Me.dtmLastExpQuote.ToolTip = ""
        Me.dtmLastExpQuote.UseAMPM = False
        Me.dtmLastExpQuote.Value = New Date(0)
        Me.Label35.BackColor = System.Drawing.Color.Transparent
        Me.Label35.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label35.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label35.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label35.Location = New System.Drawing.Point(199, 23)
        Me.Label35.Name = "Label35"
        Me.Label35.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label35.Size = New System.Drawing.Size(63, 16)
        Me.Label35.TabIndex = 171
        Me.Label35.Text = "S.O. Export"
        Me.Label35.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.dtmLastImpEst.HourFormat = VBP_Controls.ctlDateBox.HourFormatType.Format12Hour
        Me.dtmLastImpEst.Location = New System.Drawing.Point(107, 44)
        Me.dtmLastImpEst.MinuteChange = 0
        Me.dtmLastImpEst.MouseIcon = System.Windows.Forms.Cursors.IBeam
        Me.dtmLastImpEst.Name = "dtmLastImpEst"
        Me.dtmLastImpEst.SelLength = 0
        Me.dtmLastImpEst.SelStart = 0
        Me.dtmLastImpEst.SelText = ""
        Me.dtmLastImpEst.ShowCentury = True
        Me.dtmLastImpEst.ShowDateDrop = True
        Me.dtmLastImpEst.ShowSpinner = True
        Me.dtmLastImpEst.ShowTime = False
        Me.dtmLastImpEst.Size = New System.Drawing.Size(84, 20)
        Me.dtmLastImpEst.TabIndex = 6
        Me.dtmLastImpEst.ToolTip = ""
        Me.dtmLastImpEst.UseAMPM = False
        Me.dtmLastImpEst.Value = New Date(0)
        Me.dtmLastImpSO.HourFormat = VBP_Controls.ctlDateBox.HourFormatType.Format12Hour
        Me.dtmLastImpSO.Location = New System.Drawing.Point(107, 21)
        Me.dtmLastImpSO.MinuteChange = 0
        Me.dtmLastImpSO.MouseIcon = System.Windows.Forms.Cursors.IBeam
        Me.dtmLastImpSO.Name = "dtmLastImpSO"
        Me.dtmLastImpSO.SelLength = 0
        Me.dtmLastImpSO.SelStart = 0
        Me.dtmLastImpSO.SelText = ""
        Me.dtmLastImpSO.ShowCentury = True
        Me.dtmLastImpSO.ShowDateDrop = True
        Me.dtmLastImpSO.ShowSpinner = True
        Me.dtmLastImpSO.ShowTime = False
        Me.dtmLastImpSO.Size = New System.Drawing.Size(84, 20)
        Me.dtmLastImpSO.TabIndex = 3
        Me.dtmLastImpSO.ToolTip = ""
        Me.dtmLastImpSO.UseAMPM = False
        Me.dtmLastImpSO.Value = New Date(0)
        Me.dtmLastImpPO.HourFormat = VBP_Controls.ctlDateBox.HourFormatType.Format12Hour
        Me.dtmLastImpPO.Location = New System.Drawing.Point(108, 84)
        Me.dtmLastImpPO.MinuteChange = 0
        Me.dtmLastImpPO.MouseIcon = System.Windows.Forms.Cursors.IBeam
        Me.dtmLastImpPO.Name = "dtmLastImpPO"
        Me.dtmLastImpPO.SelLength = 0
        Me.dtmLastImpPO.SelStart = 0
        Me.dtmLastImpPO.SelText = ""
        Me.dtmLastImpPO.ShowCentury = True
        Me.dtmLastImpPO.ShowDateDrop = True
        Me.dtmLastImpPO.ShowSpinner = True
        Me.dtmLastImpPO.ShowTime = False
        Me.dtmLastImpPO.Size = New System.Drawing.Size(84, 20)
        Me.dtmLastImpPO.TabIndex = 5
        Me.dtmLastImpPO.ToolTip = ""
        Me.dtmLastImpPO.UseAMPM = False
        Me.dtmLastImpPO.Value = New Date(0)
        Me.Label33.BackColor = System.Drawing.Color.Transparent
        Me.Label33.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label33.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label33.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label33.Location = New System.Drawing.Point(2, 46)
        Me.Label33.Name = "Label33"
        Me.Label33.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label33.Size = New System.Drawing.Size(110, 15)
        Me.Label33.TabIndex = 1
        Me.Label33.Text = " Last Estimate Import"
        Me.Label32.BackColor = System.Drawing.Color.Transparent
        Me.Label32.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label32.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label32.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label32.Location = New System.Drawing.Point(2, 86)
        Me.Label32.Name = "Label32"
        Me.Label32.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label32.Size = New System.Drawing.Size(89, 15)
        Me.Label32.TabIndex = 2
        Me.Label32.Text = " Last P.O. Import"
        Me.Label31.BackColor = System.Drawing.Color.Transparent
        Me.Label31.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label31.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label31.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label31.Location = New System.Drawing.Point(2, 23)
        Me.Label31.Name = "Label31"
        Me.Label31.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label31.Size = New System.Drawing.Size(91, 16)
        Me.Label31.TabIndex = 0
        Me.Label31.Text = " Last S.O. Import"
        Me.lblTitle.BackColor = System.Drawing.SystemColors.Control
        Me.lblTitle.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTitle.Location = New System.Drawing.Point(4, 9)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTitle.Size = New System.Drawing.Size(670, 29)
        Me.lblTitle.TabIndex = 0
        Me.lblTitle.Text = "QBI Configuration Options"
        Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.cmdExit
        Me.ClientSize = New System.Drawing.Size(786, 561)
        Me.Controls.Add(Me.cmdExit)
        Me.Controls.Add(Me.cmdSave)
        Me.Controls.Add(Me.SSTab_Options)
        Me.Controls.Add(Me.lblTitle)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.HelpButton = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(170, 135)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "QBIConfigOptionsForm"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "QBI Configuration"
        Me.SSTab_Options.ResumeLayout(False)
        Me._SSTab_Options_TabPage5.ResumeLayout(False)
        Me._SSTab_Options_TabPage5.PerformLayout()
        Me._SSTab_Options_TabPage0.ResumeLayout(False)
        Me.frmContactTypeMatch.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.Frame10.ResumeLayout(False)
        Me.Frame2.ResumeLayout(False)
        Me.fraVendImport.ResumeLayout(False)
        Me.fraCustImport.ResumeLayout(False)
        Me.fraManageCont.ResumeLayout(False)
        Me._SSTab_Options_TabPage4.ResumeLayout(False)
        Me.frmProjectStatusMatch.ResumeLayout(False)
        Me.frmProjectTypeMatch.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.grpSlsOpJob.ResumeLayout(False)
        Me.grpSlsOpJob.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me._SSTab_Options_TabPage1.ResumeLayout(False)
        Me.Frame13.ResumeLayout(False)
        Me.frmTaxMatch.ResumeLayout(False)
        Me.frmProdLineMatch.ResumeLayout(False)
        Me.frmProdLineMatch.PerformLayout()
        Me.tabQBAccts.ResumeLayout(False)
        Me._tabQBAccts_TabPage0.ResumeLayout(False)
        Me._tabQBAccts_TabPage1.ResumeLayout(False)
        Me._tabQBAccts_TabPage2.ResumeLayout(False)
        Me._tabQBAccts_TabPage3.ResumeLayout(False)
        Me._tabQBAccts_TabPage4.ResumeLayout(False)
        Me._tabQBAccts_TabPage5.ResumeLayout(False)
        Me.Frame7.ResumeLayout(False)
        Me.Frame1.ResumeLayout(False)
        Me._SSTab_Options_TabPage2.ResumeLayout(False)
        Me._SSTab_Options_TabPage2.PerformLayout()
        Me.frmTermsMatch.ResumeLayout(False)
        Me.frmPayTypesMatch.ResumeLayout(False)
        Me.Frame8.ResumeLayout(False)
        Me.Frame5.ResumeLayout(False)
        Me.Frame6.ResumeLayout(False)
        Me.frmSalesRepMatch.ResumeLayout(False)
        Me._SSTab_Options_TabPage3.ResumeLayout(False)
        Me.frmContTypeCheck.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.Frame14.ResumeLayout(False)
        Me.Frame14.PerformLayout()
        CType(Me.cboQBWageType3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboServiceItem2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FraImportInfo.ResumeLayout(False)
        Me.Frame17.ResumeLayout(False)
        Me.Frame16.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
#End Region
End Class
