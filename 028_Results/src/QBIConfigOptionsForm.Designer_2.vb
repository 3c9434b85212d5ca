Partial Class QBIConfigOptionsForm
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(QBIConfigOptionsForm))
        Me.cmdExit = New System.Windows.Forms.Button
        Me.cmdSave = New System.Windows.Forms.Button
        Me.dlgFileBrowser = New System.Windows.Forms.OpenFileDialog
        Me.SSTab_Options = New System.Windows.Forms.TabControl
        Me._SSTab_Options_TabPage5 = New System.Windows.Forms.TabPage
        Me.Label55 = New System.Windows.Forms.Label
        Me.dtmQBClosedOn = New VBP_Controls.ctlDateBox
        Me.Label54 = New System.Windows.Forms.Label
        Me.cboCountry = New System.Windows.Forms.ComboBox
        Me.Label52 = New System.Windows.Forms.Label
        Me.Label53 = New System.Windows.Forms.Label
        Me.Button1 = New System.Windows.Forms.Button
        Me.Label51 = New System.Windows.Forms.Label
        Me.Label24 = New System.Windows.Forms.Label
        Me.cmdQBIRefresh = New System.Windows.Forms.Button
        Me.cmdQbiBrowse = New System.Windows.Forms.Button
        Me.txtChgQBCompFile = New System.Windows.Forms.TextBox
        Me._SSTab_Options_TabPage0 = New System.Windows.Forms.TabPage
        Me.frmContactTypeMatch = New System.Windows.Forms.GroupBox
        Me.chkContTypeModifies = New System.Windows.Forms.CheckBox
        Me.chkUseContTypeMatch = New System.Windows.Forms.CheckBox
        Me.cmdUnmatchContType = New System.Windows.Forms.Button
        Me.cmdMatchContType = New System.Windows.Forms.Button
        Me.lstQBContTypes = New System.Windows.Forms.ListBox
        Me.lstResContTypes = New System.Windows.Forms.ListBox
        Me.Label44 = New System.Windows.Forms.Label
        Me.Label45 = New System.Windows.Forms.Label
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.txtMaxGridRows = New System.Windows.Forms.TextBox
        Me.Label50 = New System.Windows.Forms.Label
        Me.chkLimitFieldLengths = New System.Windows.Forms.CheckBox
        Me.Frame10 = New System.Windows.Forms.GroupBox
        Me.cboDfltEmplCon = New System.Windows.Forms.ComboBox
        Me.cboDfltEmplIACon = New System.Windows.Forms.ComboBox
        Me.dtmLastImpEmpl = New VBP_Controls.ctlDateBox
        Me.Label25 = New System.Windows.Forms.Label
        Me.Label20 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Frame2 = New System.Windows.Forms.GroupBox
        Me.chkExpContIDtoAcctNo = New System.Windows.Forms.CheckBox
        Me.chkContExpUpdateName = New System.Windows.Forms.CheckBox
        Me.chkContExpSalesRep = New System.Windows.Forms.CheckBox
        Me.chkContExpTerms = New System.Windows.Forms.CheckBox
        Me.dtmLastCVExp = New VBP_Controls.ctlDateBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.fraVendImport = New System.Windows.Forms.GroupBox
        Me.cboDfltVendIACon = New System.Windows.Forms.ComboBox
        Me.cboDfltVendCon = New System.Windows.Forms.ComboBox
        Me.dtmLastImpVend = New VBP_Controls.ctlDateBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.fraCustImport = New System.Windows.Forms.GroupBox
        Me.chkCustExtSynch = New System.Windows.Forms.CheckBox
        Me.cboDfltCustCon = New System.Windows.Forms.ComboBox
        Me.cboDfltCustIACon = New System.Windows.Forms.ComboBox
        Me.dtmLastImpCust = New VBP_Controls.ctlDateBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label19 = New System.Windows.Forms.Label
        Me.fraManageCont = New System.Windows.Forms.GroupBox
        Me.Label36 = New System.Windows.Forms.Label
        Me.grdConType = New System.Windows.Forms.ListView
        Me.lcInvisible = New System.Windows.Forms.ColumnHeader
        Me.lcCEVN = New System.Windows.Forms.ColumnHeader
        Me.lcType = New System.Windows.Forms.ColumnHeader
        Me.lcDescription = New System.Windows.Forms.ColumnHeader
        Me.Label2 = New System.Windows.Forms.Label
        Me._SSTab_Options_TabPage4 = New System.Windows.Forms.TabPage
        Me.frmProjectStatusMatch = New System.Windows.Forms.GroupBox
        Me.chkProjStatusModifies = New System.Windows.Forms.CheckBox
        Me.chkUseProjStatusMatch = New System.Windows.Forms.CheckBox
        Me.cmdUnmatchProjStatus = New System.Windows.Forms.Button
        Me.cmdMatchProjStatus = New System.Windows.Forms.Button
        Me.lstQBJobStatus = New System.Windows.Forms.ListBox
        Me.lstResProjStatus = New System.Windows.Forms.ListBox
        Me.Label48 = New System.Windows.Forms.Label
        Me.Label49 = New System.Windows.Forms.Label
        Me.frmProjectTypeMatch = New System.Windows.Forms.GroupBox
        Me.chkProjTypeModifies = New System.Windows.Forms.CheckBox
        Me.chkUseProjTypeMatch = New System.Windows.Forms.CheckBox
        Me.cmdUnmatchProjType = New System.Windows.Forms.Button
        Me.cmdMatchProjType = New System.Windows.Forms.Button
        Me.lstQBJobTypes = New System.Windows.Forms.ListBox
        Me.lstResProjTypes = New System.Windows.Forms.ListBox
        Me.Label46 = New System.Windows.Forms.Label
        Me.Label47 = New System.Windows.Forms.Label
        Me.GroupBox5 = New System.Windows.Forms.GroupBox
        Me.cboDfltAssocType = New System.Windows.Forms.ComboBox
        Me.Label27 = New System.Windows.Forms.Label
        Me.grpSlsOpJob = New System.Windows.Forms.GroupBox
        Me.rbSOImpInvAsProj = New System.Windows.Forms.RadioButton
        Me.rbSOImpNoInvAsSO = New System.Windows.Forms.RadioButton
        Me.rbSOImpAllAsProj = New System.Windows.Forms.RadioButton
        Me.chkExpSlsOpAsJob = New System.Windows.Forms.CheckBox
        Me.chkJobsDescrSynch = New System.Windows.Forms.CheckBox
        Me.Label43 = New System.Windows.Forms.Label
        Me.chkLongProjNames = New System.Windows.Forms.CheckBox
        Me.chkJobsAsProj = New System.Windows.Forms.CheckBox
        Me.chkJobsAsAssoc = New System.Windows.Forms.CheckBox
        Me.grdAssocType = New System.Windows.Forms.ListView
        Me.ATInvis = New System.Windows.Forms.ColumnHeader
        Me.ATExpToQB = New System.Windows.Forms.ColumnHeader
        Me.ATCode = New System.Windows.Forms.ColumnHeader
        Me.ATDescr = New System.Windows.Forms.ColumnHeader
        Me.Label29 = New System.Windows.Forms.Label
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.chkProjCostFillContAmtWTotalInc = New System.Windows.Forms.CheckBox
        Me.chkProjCostFillPaidToDate = New System.Windows.Forms.CheckBox
        Me.chkProjCostFillBilledToDate = New System.Windows.Forms.CheckBox
        Me.Label42 = New System.Windows.Forms.Label
        Me.chkProjCostFieldsReadOnly = New System.Windows.Forms.CheckBox
        Me.chkProjCostSubLaborFromOther = New System.Windows.Forms.CheckBox
        Me._cboQBAcct_16 = New System.Windows.Forms.ComboBox
        Me.Label41 = New System.Windows.Forms.Label
        Me.cmdProjCostViewSample = New System.Windows.Forms.Button
        Me.chkProjCostSubLaborFromMaterial = New System.Windows.Forms.CheckBox
        Me._cboQBAcct_15 = New System.Windows.Forms.ComboBox
        Me.Label40 = New System.Windows.Forms.Label
        Me._cboQBAcct_9 = New System.Windows.Forms.ComboBox
        Me.Label38 = New System.Windows.Forms.Label
        Me.dtmLastImpProjCost = New VBP_Controls.ctlDateBox
        Me.Label37 = New System.Windows.Forms.Label
        Me._SSTab_Options_TabPage1 = New System.Windows.Forms.TabPage
        Me.Frame13 = New System.Windows.Forms.GroupBox
        Me.cbDoImportQtySynch = New System.Windows.Forms.CheckBox
        Me.frmTaxMatch = New System.Windows.Forms.GroupBox
        Me.chkInvExpNoTaxes = New System.Windows.Forms.CheckBox
        Me.cmdQBITaxUnmatch = New System.Windows.Forms.Button
        Me.cmdQBITaxMatch = New System.Windows.Forms.Button
        Me.lstQBTax = New System.Windows.Forms.ListBox
        Me.lstResTax = New System.Windows.Forms.ListBox
        Me.cboQBTaxDflt = New System.Windows.Forms.ComboBox
        Me.cboQBTaxZero = New System.Windows.Forms.ComboBox
        Me.Label28 = New System.Windows.Forms.Label
        Me.Label30 = New System.Windows.Forms.Label
        Me._Label12_16 = New System.Windows.Forms.Label
        Me._Label12_17 = New System.Windows.Forms.Label
        Me.frmProdLineMatch = New System.Windows.Forms.GroupBox
        Me.cboDfltProdType = New System.Windows.Forms.ComboBox
        Me.lstResProdCats = New System.Windows.Forms.ListBox
        Me.lstQBItemTypes = New System.Windows.Forms.ListBox
        Me.cmdQbiPEMatch = New System.Windows.Forms.Button
        Me.cmdQbiPEUnmatch = New System.Windows.Forms.Button
        Me.tabQBAccts = New System.Windows.Forms.TabControl
        Me._tabQBAccts_TabPage0 = New System.Windows.Forms.TabPage
        Me._Label12_0 = New System.Windows.Forms.Label
        Me._Label12_1 = New System.Windows.Forms.Label
        Me._Label12_2 = New System.Windows.Forms.Label
        Me._cboQBAcct_1 = New System.Windows.Forms.ComboBox
        Me._cboQBAcct_2 = New System.Windows.Forms.ComboBox
        Me._tabQBAccts_TabPage1 = New System.Windows.Forms.TabPage
        Me._Label12_11 = New System.Windows.Forms.Label
        Me._Label12_12 = New System.Windows.Forms.Label
        Me._Label12_13 = New System.Windows.Forms.Label
        Me._Label12_14 = New System.Windows.Forms.Label
        Me._cboQBAcct_4 = New System.Windows.Forms.ComboBox
        Me._cboQBAcct_5 = New System.Windows.Forms.ComboBox
        Me._cboQBAcct_6 = New System.Windows.Forms.ComboBox
        Me._tabQBAccts_TabPage2 = New System.Windows.Forms.TabPage
        Me._Label12_3 = New System.Windows.Forms.Label
        Me._Label12_4 = New System.Windows.Forms.Label
        Me._Label12_5 = New System.Windows.Forms.Label
        Me._cboQBAcct_7 = New System.Windows.Forms.ComboBox
        Me._cboQBAcct_8 = New System.Windows.Forms.ComboBox
        Me._tabQBAccts_TabPage3 = New System.Windows.Forms.TabPage
        Me._Label12_6 = New System.Windows.Forms.Label
        Me._Label12_7 = New System.Windows.Forms.Label
        Me._Label12_8 = New System.Windows.Forms.Label
        Me._cboQBAcct_10 = New System.Windows.Forms.ComboBox
        Me._cboQBAcct_11 = New System.Windows.Forms.ComboBox
        Me._tabQBAccts_TabPage4 = New System.Windows.Forms.TabPage
        Me._Label12_9 = New System.Windows.Forms.Label
        Me._Label12_10 = New System.Windows.Forms.Label
        Me._cboQBAcct_13 = New System.Windows.Forms.ComboBox
        Me._tabQBAccts_TabPage5 = New System.Windows.Forms.TabPage
        Me._Label12_24 = New System.Windows.Forms.Label
        Me._Label12_25 = New System.Windows.Forms.Label
        Me._cboQBAcct_14 = New System.Windows.Forms.ComboBox
        Me.dtmLastProdExp = New VBP_Controls.ctlDateBox
        Me._Label12_22 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Frame7 = New System.Windows.Forms.GroupBox
        Me.dtmLastProdImp = New VBP_Controls.ctlDateBox
        Me.Label17 = New System.Windows.Forms.Label
        Me.Frame1 = New System.Windows.Forms.GroupBox
        Me.dtmLastPriceImp = New VBP_Controls.ctlDateBox
        Me.Label26 = New System.Windows.Forms.Label
        Me._SSTab_Options_TabPage2 = New System.Windows.Forms.TabPage
        Me.tb1 = New System.Windows.Forms.TextBox
        Me.frmTermsMatch = New System.Windows.Forms.GroupBox
        Me.cmdQbiTermUnmatch = New System.Windows.Forms.Button
        Me.cmdQbiTermMatch = New System.Windows.Forms.Button
        Me.lstQBTerms = New System.Windows.Forms.ListBox
        Me.lstResTerms = New System.Windows.Forms.ListBox
        Me.frmPayTypesMatch = New System.Windows.Forms.GroupBox
        Me.cmdQbiPayTypeUnmatch = New System.Windows.Forms.Button
        Me.cmdQbiPayTypeMatch = New System.Windows.Forms.Button
        Me.lstQBPayTypes = New System.Windows.Forms.ListBox
        Me.lstResPayTypes = New System.Windows.Forms.ListBox
        Me.cboARAccount = New System.Windows.Forms.ComboBox
        Me.dtmLastPayExp = New VBP_Controls.ctlDateBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label22 = New System.Windows.Forms.Label
        Me.Label23 = New System.Windows.Forms.Label
        Me.Frame8 = New System.Windows.Forms.GroupBox
        Me.cboPiDfltPayType = New System.Windows.Forms.ComboBox
        Me.dtmLastPayImp = New VBP_Controls.ctlDateBox
        Me.Label18 = New System.Windows.Forms.Label
        Me.Label21 = New System.Windows.Forms.Label
        Me.Frame5 = New System.Windows.Forms.GroupBox
        Me.chkWeightIntoMemo = New System.Windows.Forms.CheckBox
        Me.cboQBDisc = New System.Windows.Forms.ComboBox
        Me.dtmLastInvExp = New VBP_Controls.ctlDateBox
        Me.Label15 = New System.Windows.Forms.Label
        Me._Label12_15 = New System.Windows.Forms.Label
        Me.Frame6 = New System.Windows.Forms.GroupBox
        Me.dtmLastInvImp = New VBP_Controls.ctlDateBox
        Me.Label16 = New System.Windows.Forms.Label
        Me.frmSalesRepMatch = New System.Windows.Forms.GroupBox
        Me.cmdQbiSRUnmatch = New System.Windows.Forms.Button
        Me.cmdQbiSRMatch = New System.Windows.Forms.Button
        Me.lstQBSalesReps = New System.Windows.Forms.ListBox
        Me.lstResSalesReps = New System.Windows.Forms.ListBox
        Me._SSTab_Options_TabPage3 = New System.Windows.Forms.TabPage
        Me.frmContTypeCheck = New System.Windows.Forms.GroupBox
        Me.chkValidateTypePO = New System.Windows.Forms.CheckBox
        Me.chkValidateTypeProjSlsOrdInv = New System.Windows.Forms.CheckBox
        Me.chkValidateTypeOppQuote = New System.Windows.Forms.CheckBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Label34 = New System.Windows.Forms.Label
        Me.chkImportContactNotes = New System.Windows.Forms.CheckBox
        Me.chkExportContactNotes = New System.Windows.Forms.CheckBox
        Me.Frame14 = New System.Windows.Forms.GroupBox
        Me.cboQBWageType3 = New Infragistics.Win.UltraWinGrid.UltraCombo
        Me.cboServiceItem2 = New Infragistics.Win.UltraWinGrid.UltraCombo
        Me.cbTimeUsedForPayroll = New System.Windows.Forms.CheckBox
        Me._Label12_19 = New System.Windows.Forms.Label
        Me._Label12_18 = New System.Windows.Forms.Label
        Me._Label12_20 = New System.Windows.Forms.Label
        Me.FraImportInfo = New System.Windows.Forms.GroupBox
        Me.cbTimeInclNotes = New System.Windows.Forms.CheckBox
        Me.cbTimeExclRecID = New System.Windows.Forms.CheckBox
        Me.cbDoEmployees = New System.Windows.Forms.CheckBox
        Me.chkExcludeN = New System.Windows.Forms.CheckBox
        Me.chkDoVendorHours = New System.Windows.Forms.CheckBox
        Me.chkOnlyNon0 = New System.Windows.Forms.CheckBox
        Me.chkOnlyPublic = New System.Windows.Forms.CheckBox
        Me.chkOnlyCompleted = New System.Windows.Forms.CheckBox
        Me.cboDuration = New System.Windows.Forms.ComboBox
        Me.chkOnlyApproved = New System.Windows.Forms.CheckBox
        Me.cbDoVendors = New System.Windows.Forms.CheckBox
        Me.dtmStartDate = New VBP_Controls.ctlDateBox
        Me.lblStarting = New System.Windows.Forms.Label
        Me.Frame17 = New System.Windows.Forms.GroupBox
        Me.chkNoCustomerModifyOnExport = New System.Windows.Forms.CheckBox
        Me.chkNoCustomerModifyOnImport = New System.Windows.Forms.CheckBox
        Me.chkPriceLevels = New System.Windows.Forms.CheckBox
        Me.chkModAddDel = New System.Windows.Forms.CheckBox
        Me.chkClassToClass = New System.Windows.Forms.CheckBox
        Me.chkQBWriteBack = New System.Windows.Forms.CheckBox
        Me.chkResInvToQBRef = New System.Windows.Forms.CheckBox
        Me.cboJobUpTo = New System.Windows.Forms.ComboBox
        Me.chkProjToJob = New System.Windows.Forms.CheckBox
        Me.chkRepToClass = New System.Windows.Forms.CheckBox
        Me._Label12_23 = New System.Windows.Forms.Label
        Me.Frame16 = New System.Windows.Forms.GroupBox
        Me.chkEstimateImportInactive = New System.Windows.Forms.CheckBox
        Me.dtmLastExpPO = New VBP_Controls.ctlDateBox
        Me.Label39 = New System.Windows.Forms.Label
        Me.dtmLastExpSO = New VBP_Controls.ctlDateBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.dtmLastExpQuote = New VBP_Controls.ctlDateBox
        Me.Label35 = New System.Windows.Forms.Label
        Me.dtmLastImpEst = New VBP_Controls.ctlDateBox
        Me.dtmLastImpSO = New VBP_Controls.ctlDateBox
        Me.dtmLastImpPO = New VBP_Controls.ctlDateBox
        Me.Label33 = New System.Windows.Forms.Label
        Me.Label32 = New System.Windows.Forms.Label
        Me.Label31 = New System.Windows.Forms.Label
        Me.lblTitle = New System.Windows.Forms.Label
        Me.SSTab_Options.SuspendLayout()
        Me._SSTab_Options_TabPage5.SuspendLayout()
        Me._SSTab_Options_TabPage0.SuspendLayout()
        Me.frmContactTypeMatch.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.Frame10.SuspendLayout()
        Me.Frame2.SuspendLayout()
        Me.fraVendImport.SuspendLayout()
        Me.fraCustImport.SuspendLayout()
        Me.fraManageCont.SuspendLayout()
        Me._SSTab_Options_TabPage4.SuspendLayout()
        Me.frmProjectStatusMatch.SuspendLayout()
        Me.frmProjectTypeMatch.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.grpSlsOpJob.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me._SSTab_Options_TabPage1.SuspendLayout()
        Me.Frame13.SuspendLayout()
        Me.frmTaxMatch.SuspendLayout()
        Me.frmProdLineMatch.SuspendLayout()
        Me.tabQBAccts.SuspendLayout()
        Me._tabQBAccts_TabPage0.SuspendLayout()
        Me._tabQBAccts_TabPage1.SuspendLayout()
        Me._tabQBAccts_TabPage2.SuspendLayout()
        Me._tabQBAccts_TabPage3.SuspendLayout()
        Me._tabQBAccts_TabPage4.SuspendLayout()
        Me._tabQBAccts_TabPage5.SuspendLayout()
        Me.Frame7.SuspendLayout()
        Me.Frame1.SuspendLayout()
        Me._SSTab_Options_TabPage2.SuspendLayout()
        Me.frmTermsMatch.SuspendLayout()
        Me.frmPayTypesMatch.SuspendLayout()
        Me.Frame8.SuspendLayout()
        Me.Frame5.SuspendLayout()
        Me.Frame6.SuspendLayout()
        Me.frmSalesRepMatch.SuspendLayout()
        Me._SSTab_Options_TabPage3.SuspendLayout()
        Me.frmContTypeCheck.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.Frame14.SuspendLayout()
        CType(Me.cboQBWageType3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboServiceItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FraImportInfo.SuspendLayout()
        Me.Frame17.SuspendLayout()
        Me.Frame16.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdExit
        '
        Me.cmdExit.BackColor = System.Drawing.SystemColors.Control
        Me.cmdExit.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdExit.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdExit.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdExit.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdExit.Location = New System.Drawing.Point(656, 534)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdExit.Size = New System.Drawing.Size(75, 23)
        Me.cmdExit.TabIndex = 4
        Me.cmdExit.Text = "Cancel"
        Me.cmdExit.UseVisualStyleBackColor = True
        '
        'cmdSave
        '
        Me.cmdSave.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSave.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSave.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSave.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSave.Location = New System.Drawing.Point(572, 534)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSave.Size = New System.Drawing.Size(75, 23)
        Me.cmdSave.TabIndex = 2
        Me.cmdSave.Text = "OK"
        Me.cmdSave.UseVisualStyleBackColor = True
        '
        'SSTab_Options
        '
        Me.SSTab_Options.Controls.Add(Me._SSTab_Options_TabPage5)
        Me.SSTab_Options.Controls.Add(Me._SSTab_Options_TabPage0)
        Me.SSTab_Options.Controls.Add(Me._SSTab_Options_TabPage4)
        Me.SSTab_Options.Controls.Add(Me._SSTab_Options_TabPage1)
        Me.SSTab_Options.Controls.Add(Me._SSTab_Options_TabPage2)
        Me.SSTab_Options.Controls.Add(Me._SSTab_Options_TabPage3)
        Me.SSTab_Options.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab_Options.ItemSize = New System.Drawing.Size(42, 18)
        Me.SSTab_Options.Location = New System.Drawing.Point(2, 12)
        Me.SSTab_Options.Name = "SSTab_Options"
        Me.SSTab_Options.SelectedIndex = 3
        Me.SSTab_Options.Size = New System.Drawing.Size(778, 520)
        Me.SSTab_Options.TabIndex = 1
        '
        '_SSTab_Options_TabPage5
        '
        Me._SSTab_Options_TabPage5.Controls.Add(Me.Label55)
        Me._SSTab_Options_TabPage5.Controls.Add(Me.dtmQBClosedOn)
        Me._SSTab_Options_TabPage5.Controls.Add(Me.Label54)
        Me._SSTab_Options_TabPage5.Controls.Add(Me.cboCountry)
        Me._SSTab_Options_TabPage5.Controls.Add(Me.Label52)
        Me._SSTab_Options_TabPage5.Controls.Add(Me.Label53)
        Me._SSTab_Options_TabPage5.Controls.Add(Me.Button1)
        Me._SSTab_Options_TabPage5.Controls.Add(Me.Label51)
        Me._SSTab_Options_TabPage5.Controls.Add(Me.Label24)
        Me._SSTab_Options_TabPage5.Controls.Add(Me.cmdQBIRefresh)
        Me._SSTab_Options_TabPage5.Controls.Add(Me.cmdQbiBrowse)
        Me._SSTab_Options_TabPage5.Controls.Add(Me.txtChgQBCompFile)
        Me._SSTab_Options_TabPage5.Location = New System.Drawing.Point(4, 22)
        Me._SSTab_Options_TabPage5.Name = "_SSTab_Options_TabPage5"
        Me._SSTab_Options_TabPage5.Size = New System.Drawing.Size(770, 494)
        Me._SSTab_Options_TabPage5.TabIndex = 5
        Me._SSTab_Options_TabPage5.Text = "QB File"
        Me._SSTab_Options_TabPage5.UseVisualStyleBackColor = True
        '
        'Label55
        '
        Me.Label55.BackColor = System.Drawing.Color.Transparent
        Me.Label55.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label55.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label55.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label55.Location = New System.Drawing.Point(444, 61)
        Me.Label55.Name = "Label55"
        Me.Label55.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label55.Size = New System.Drawing.Size(174, 16)
        Me.Label55.TabIndex = 42
        Me.Label55.Text = "(leave blank for Not Closed)"
        '
        'dtmQBClosedOn
        '
        Me.dtmQBClosedOn.HourFormat = VBP_Controls.ctlDateBox.HourFormatType.Format24Hour
        Me.dtmQBClosedOn.Location = New System.Drawing.Point(354, 58)
        Me.dtmQBClosedOn.MinuteChange = 0
        Me.dtmQBClosedOn.MouseIcon = System.Windows.Forms.Cursors.IBeam
        Me.dtmQBClosedOn.Name = "dtmQBClosedOn"
        Me.dtmQBClosedOn.SelLength = 0
        Me.dtmQBClosedOn.SelStart = 0
        Me.dtmQBClosedOn.SelText = ""
        Me.dtmQBClosedOn.ShowCentury = True
        Me.dtmQBClosedOn.ShowDateDrop = True
        Me.dtmQBClosedOn.ShowSpinner = True
        Me.dtmQBClosedOn.ShowTime = False
        Me.dtmQBClosedOn.Size = New System.Drawing.Size(84, 20)
        Me.dtmQBClosedOn.TabIndex = 40
        Me.dtmQBClosedOn.ToolTip = ""
        Me.dtmQBClosedOn.UseAMPM = False
        Me.dtmQBClosedOn.Value = New Date(CType(0, Long))
        '
        'Label54
        '
        Me.Label54.BackColor = System.Drawing.Color.Transparent
        Me.Label54.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label54.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label54.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label54.Location = New System.Drawing.Point(246, 62)
        Me.Label54.Name = "Label54"
        Me.Label54.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label54.Size = New System.Drawing.Size(100, 16)
        Me.Label54.TabIndex = 41
        Me.Label54.Text = "QB Closed Date"
        Me.Label54.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cboCountry
        '
        Me.cboCountry.FormattingEnabled = True
        Me.cboCountry.Items.AddRange(New Object() {"US", "UK or Canada"})
        Me.cboCountry.Location = New System.Drawing.Point(106, 58)
        Me.cboCountry.Name = "cboCountry"
        Me.cboCountry.Size = New System.Drawing.Size(135, 21)
        Me.cboCountry.TabIndex = 39
        '
        'Label52
        '
        Me.Label52.AutoSize = True
        Me.Label52.BackColor = System.Drawing.Color.Transparent
        Me.Label52.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label52.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label52.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label52.Location = New System.Drawing.Point(57, 61)
        Me.Label52.Name = "Label52"
        Me.Label52.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label52.Size = New System.Drawing.Size(43, 13)
        Me.Label52.TabIndex = 38
        Me.Label52.Text = "Country"
        Me.Label52.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label53
        '
        Me.Label53.AutoSize = True
        Me.Label53.BackColor = System.Drawing.Color.Transparent
        Me.Label53.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label53.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label53.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label53.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label53.Location = New System.Drawing.Point(140, 273)
        Me.Label53.Name = "Label53"
        Me.Label53.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label53.Size = New System.Drawing.Size(412, 28)
        Me.Label53.TabIndex = 37
        Me.Label53.Text = "If you want to quickly import all your QB data without doing any configuration, us" & _
            "e the " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "button below."
        Me.Label53.Visible = False
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.SystemColors.Control
        Me.Button1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Button1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Button1.Location = New System.Drawing.Point(212, 333)
        Me.Button1.Name = "Button1"
        Me.Button1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Button1.Size = New System.Drawing.Size(226, 23)
        Me.Button1.TabIndex = 35
        Me.Button1.Text = "Import ALL of the QB data into Results"
        Me.Button1.UseVisualStyleBackColor = True
        Me.Button1.Visible = False
        '
        'Label51
        '
        Me.Label51.AutoSize = True
        Me.Label51.BackColor = System.Drawing.Color.Transparent
        Me.Label51.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label51.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label51.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label51.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label51.Location = New System.Drawing.Point(125, 89)
        Me.Label51.Name = "Label51"
        Me.Label51.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label51.Size = New System.Drawing.Size(446, 184)
        Me.Label51.TabIndex = 34
        Me.Label51.Text = resources.GetString("Label51.Text")
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.BackColor = System.Drawing.Color.Transparent
        Me.Label24.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label24.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label24.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label24.Location = New System.Drawing.Point(12, 33)
        Me.Label24.Name = "Label24"
        Me.Label24.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label24.Size = New System.Drawing.Size(88, 13)
        Me.Label24.TabIndex = 33
        Me.Label24.Text = "QB Company File"
        '
        'cmdQBIRefresh
        '
        Me.cmdQBIRefresh.BackColor = System.Drawing.SystemColors.Control
        Me.cmdQBIRefresh.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdQBIRefresh.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdQBIRefresh.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdQBIRefresh.Location = New System.Drawing.Point(671, 31)
        Me.cmdQBIRefresh.Name = "cmdQBIRefresh"
        Me.cmdQBIRefresh.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdQBIRefresh.Size = New System.Drawing.Size(75, 23)
        Me.cmdQBIRefresh.TabIndex = 31
        Me.cmdQBIRefresh.Text = "Link to QB"
        Me.cmdQBIRefresh.UseVisualStyleBackColor = True
        '
        'cmdQbiBrowse
        '
        Me.cmdQbiBrowse.BackColor = System.Drawing.SystemColors.Control
        Me.cmdQbiBrowse.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdQbiBrowse.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdQbiBrowse.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdQbiBrowse.Location = New System.Drawing.Point(589, 31)
        Me.cmdQbiBrowse.Name = "cmdQbiBrowse"
        Me.cmdQbiBrowse.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdQbiBrowse.Size = New System.Drawing.Size(75, 23)
        Me.cmdQbiBrowse.TabIndex = 32
        Me.cmdQbiBrowse.Text = "Browse"
        Me.cmdQbiBrowse.UseVisualStyleBackColor = True
        '
        'txtChgQBCompFile
        '
        Me.txtChgQBCompFile.AcceptsReturn = True
        Me.txtChgQBCompFile.BackColor = System.Drawing.SystemColors.Window
        Me.txtChgQBCompFile.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtChgQBCompFile.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtChgQBCompFile.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtChgQBCompFile.Location = New System.Drawing.Point(106, 33)
        Me.txtChgQBCompFile.MaxLength = 0
        Me.txtChgQBCompFile.Name = "txtChgQBCompFile"
        Me.txtChgQBCompFile.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtChgQBCompFile.Size = New System.Drawing.Size(477, 20)
        Me.txtChgQBCompFile.TabIndex = 30
        '
        '_SSTab_Options_TabPage0
        '
        Me._SSTab_Options_TabPage0.BackColor = System.Drawing.Color.Transparent
        Me._SSTab_Options_TabPage0.Controls.Add(Me.frmContactTypeMatch)
        Me._SSTab_Options_TabPage0.Controls.Add(Me.GroupBox3)
        Me._SSTab_Options_TabPage0.Controls.Add(Me.Frame10)
        Me._SSTab_Options_TabPage0.Controls.Add(Me.Frame2)
        Me._SSTab_Options_TabPage0.Controls.Add(Me.fraVendImport)
        Me._SSTab_Options_TabPage0.Controls.Add(Me.fraCustImport)
        Me._SSTab_Options_TabPage0.Controls.Add(Me.fraManageCont)
        Me._SSTab_Options_TabPage0.Location = New System.Drawing.Point(4, 22)
        Me._SSTab_Options_TabPage0.Name = "_SSTab_Options_TabPage0"
        Me._SSTab_Options_TabPage0.Size = New System.Drawing.Size(770, 494)
        Me._SSTab_Options_TabPage0.TabIndex = 0
        Me._SSTab_Options_TabPage0.Text = "Contacts Sync."
        Me._SSTab_Options_TabPage0.UseVisualStyleBackColor = True
        '
        'frmContactTypeMatch
        '
        Me.frmContactTypeMatch.BackColor = System.Drawing.Color.Transparent
        Me.frmContactTypeMatch.Controls.Add(Me.chkContTypeModifies)
        Me.frmContactTypeMatch.Controls.Add(Me.chkUseContTypeMatch)
        Me.frmContactTypeMatch.Controls.Add(Me.cmdUnmatchContType)
        Me.frmContactTypeMatch.Controls.Add(Me.cmdMatchContType)
        Me.frmContactTypeMatch.Controls.Add(Me.lstQBContTypes)
        Me.frmContactTypeMatch.Controls.Add(Me.lstResContTypes)
        Me.frmContactTypeMatch.Controls.Add(Me.Label44)
        Me.frmContactTypeMatch.Controls.Add(Me.Label45)
        Me.frmContactTypeMatch.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frmContactTypeMatch.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frmContactTypeMatch.Location = New System.Drawing.Point(8, 340)
        Me.frmContactTypeMatch.Name = "frmContactTypeMatch"
        Me.frmContactTypeMatch.Padding = New System.Windows.Forms.Padding(0)
        Me.frmContactTypeMatch.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.frmContactTypeMatch.Size = New System.Drawing.Size(386, 146)
        Me.frmContactTypeMatch.TabIndex = 33
        Me.frmContactTypeMatch.TabStop = False
        Me.frmContactTypeMatch.Text = "Contact / Customer Type Matching"
        '
        'chkContTypeModifies
        '
        Me.chkContTypeModifies.BackColor = System.Drawing.Color.Transparent
        Me.chkContTypeModifies.Checked = True
        Me.chkContTypeModifies.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkContTypeModifies.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkContTypeModifies.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkContTypeModifies.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkContTypeModifies.Location = New System.Drawing.Point(185, 18)
        Me.chkContTypeModifies.Name = "chkContTypeModifies"
        Me.chkContTypeModifies.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkContTypeModifies.Size = New System.Drawing.Size(159, 17)
        Me.chkContTypeModifies.TabIndex = 44
        Me.chkContTypeModifies.TabStop = False
        Me.chkContTypeModifies.Text = "Allow Modification to Type"
        Me.chkContTypeModifies.UseVisualStyleBackColor = False
        '
        'chkUseContTypeMatch
        '
        Me.chkUseContTypeMatch.BackColor = System.Drawing.Color.Transparent
        Me.chkUseContTypeMatch.Checked = True
        Me.chkUseContTypeMatch.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkUseContTypeMatch.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkUseContTypeMatch.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkUseContTypeMatch.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkUseContTypeMatch.Location = New System.Drawing.Point(58, 18)
        Me.chkUseContTypeMatch.Name = "chkUseContTypeMatch"
        Me.chkUseContTypeMatch.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkUseContTypeMatch.Size = New System.Drawing.Size(121, 17)
        Me.chkUseContTypeMatch.TabIndex = 43
        Me.chkUseContTypeMatch.TabStop = False
        Me.chkUseContTypeMatch.Text = "Use Type matching"
        Me.chkUseContTypeMatch.UseVisualStyleBackColor = False
        '
        'cmdUnmatchContType
        '
        Me.cmdUnmatchContType.BackColor = System.Drawing.SystemColors.Control
        Me.cmdUnmatchContType.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdUnmatchContType.Enabled = False
        Me.cmdUnmatchContType.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUnmatchContType.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdUnmatchContType.Location = New System.Drawing.Point(182, 87)
        Me.cmdUnmatchContType.Name = "cmdUnmatchContType"
        Me.cmdUnmatchContType.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdUnmatchContType.Size = New System.Drawing.Size(72, 23)
        Me.cmdUnmatchContType.TabIndex = 38
        Me.cmdUnmatchContType.Text = "Unmatch"
        Me.cmdUnmatchContType.UseVisualStyleBackColor = True
        '
        'cmdMatchContType
        '
        Me.cmdMatchContType.BackColor = System.Drawing.SystemColors.Control
        Me.cmdMatchContType.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdMatchContType.Enabled = False
        Me.cmdMatchContType.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdMatchContType.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdMatchContType.Location = New System.Drawing.Point(183, 56)
        Me.cmdMatchContType.Name = "cmdMatchContType"
        Me.cmdMatchContType.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdMatchContType.Size = New System.Drawing.Size(72, 23)
        Me.cmdMatchContType.TabIndex = 37
        Me.cmdMatchContType.Text = "Match"
        Me.cmdMatchContType.UseVisualStyleBackColor = True
        '
        'lstQBContTypes
        '
        Me.lstQBContTypes.BackColor = System.Drawing.SystemColors.Window
        Me.lstQBContTypes.Cursor = System.Windows.Forms.Cursors.Default
        Me.lstQBContTypes.Enabled = False
        Me.lstQBContTypes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstQBContTypes.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lstQBContTypes.HorizontalScrollbar = True
        Me.lstQBContTypes.Items.AddRange(New Object() {" "})
        Me.lstQBContTypes.Location = New System.Drawing.Point(261, 51)
        Me.lstQBContTypes.Name = "lstQBContTypes"
        Me.lstQBContTypes.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lstQBContTypes.Size = New System.Drawing.Size(116, 82)
        Me.lstQBContTypes.TabIndex = 36
        '
        'lstResContTypes
        '
        Me.lstResContTypes.BackColor = System.Drawing.SystemColors.Window
        Me.lstResContTypes.Cursor = System.Windows.Forms.Cursors.Default
        Me.lstResContTypes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstResContTypes.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lstResContTypes.HorizontalScrollbar = True
        Me.lstResContTypes.Items.AddRange(New Object() {" "})
        Me.lstResContTypes.Location = New System.Drawing.Point(3, 51)
        Me.lstResContTypes.Name = "lstResContTypes"
        Me.lstResContTypes.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lstResContTypes.Size = New System.Drawing.Size(169, 82)
        Me.lstResContTypes.TabIndex = 35
        '
        'Label44
        '
        Me.Label44.BackColor = System.Drawing.Color.Transparent
        Me.Label44.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label44.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label44.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label44.Location = New System.Drawing.Point(248, 37)
        Me.Label44.Name = "Label44"
        Me.Label44.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label44.Size = New System.Drawing.Size(125, 15)
        Me.Label44.TabIndex = 42
        Me.Label44.Text = "QB Customer Type"
        Me.Label44.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label45
        '
        Me.Label45.BackColor = System.Drawing.Color.Transparent
        Me.Label45.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label45.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label45.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label45.Location = New System.Drawing.Point(14, 37)
        Me.Label45.Name = "Label45"
        Me.Label45.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label45.Size = New System.Drawing.Size(118, 15)
        Me.Label45.TabIndex = 41
        Me.Label45.Text = "Results Contact Type"
        Me.Label45.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'GroupBox3
        '
        Me.GroupBox3.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox3.Controls.Add(Me.txtMaxGridRows)
        Me.GroupBox3.Controls.Add(Me.Label50)
        Me.GroupBox3.Controls.Add(Me.chkLimitFieldLengths)
        Me.GroupBox3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox3.Location = New System.Drawing.Point(400, 434)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Padding = New System.Windows.Forms.Padding(0)
        Me.GroupBox3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox3.Size = New System.Drawing.Size(367, 52)
        Me.GroupBox3.TabIndex = 30
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "General QBI Usage"
        '
        'txtMaxGridRows
        '
        Me.txtMaxGridRows.Location = New System.Drawing.Point(278, 31)
        Me.txtMaxGridRows.MaxLength = 6
        Me.txtMaxGridRows.Name = "txtMaxGridRows"
        Me.txtMaxGridRows.Size = New System.Drawing.Size(64, 20)
        Me.txtMaxGridRows.TabIndex = 113
        Me.txtMaxGridRows.Visible = False
        '
        'Label50
        '
        Me.Label50.BackColor = System.Drawing.Color.Transparent
        Me.Label50.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label50.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label50.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label50.Location = New System.Drawing.Point(262, 13)
        Me.Label50.Name = "Label50"
        Me.Label50.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label50.Size = New System.Drawing.Size(91, 15)
        Me.Label50.TabIndex = 43
        Me.Label50.Text = "Max Grid Rows"
        Me.Label50.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Label50.Visible = False
        '
        'chkLimitFieldLengths
        '
        Me.chkLimitFieldLengths.BackColor = System.Drawing.Color.Transparent
        Me.chkLimitFieldLengths.Checked = True
        Me.chkLimitFieldLengths.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkLimitFieldLengths.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkLimitFieldLengths.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkLimitFieldLengths.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkLimitFieldLengths.Location = New System.Drawing.Point(12, 23)
        Me.chkLimitFieldLengths.Name = "chkLimitFieldLengths"
        Me.chkLimitFieldLengths.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkLimitFieldLengths.Size = New System.Drawing.Size(229, 17)
        Me.chkLimitFieldLengths.TabIndex = 3
        Me.chkLimitFieldLengths.TabStop = False
        Me.chkLimitFieldLengths.Text = "Limit Results Field Lengths to QB Lengths"
        Me.chkLimitFieldLengths.UseVisualStyleBackColor = False
        '
        'Frame10
        '
        Me.Frame10.BackColor = System.Drawing.Color.Transparent
        Me.Frame10.Controls.Add(Me.cboDfltEmplCon)
        Me.Frame10.Controls.Add(Me.cboDfltEmplIACon)
        Me.Frame10.Controls.Add(Me.dtmLastImpEmpl)
        Me.Frame10.Controls.Add(Me.Label25)
        Me.Frame10.Controls.Add(Me.Label20)
        Me.Frame10.Controls.Add(Me.Label10)
        Me.Frame10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame10.Location = New System.Drawing.Point(400, 247)
        Me.Frame10.Name = "Frame10"
        Me.Frame10.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame10.Size = New System.Drawing.Size(367, 91)
        Me.Frame10.TabIndex = 6
        Me.Frame10.TabStop = False
        Me.Frame10.Text = "Employee List Import"
        '
        'cboDfltEmplCon
        '
        Me.cboDfltEmplCon.BackColor = System.Drawing.SystemColors.Window
        Me.cboDfltEmplCon.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboDfltEmplCon.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboDfltEmplCon.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboDfltEmplCon.Location = New System.Drawing.Point(109, 39)
        Me.cboDfltEmplCon.Name = "cboDfltEmplCon"
        Me.cboDfltEmplCon.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboDfltEmplCon.Size = New System.Drawing.Size(244, 21)
        Me.cboDfltEmplCon.TabIndex = 1
        '
        'cboDfltEmplIACon
        '
        Me.cboDfltEmplIACon.BackColor = System.Drawing.SystemColors.Window
        Me.cboDfltEmplIACon.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboDfltEmplIACon.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboDfltEmplIACon.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboDfltEmplIACon.Location = New System.Drawing.Point(109, 62)
        Me.cboDfltEmplIACon.Name = "cboDfltEmplIACon"
        Me.cboDfltEmplIACon.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboDfltEmplIACon.Size = New System.Drawing.Size(244, 21)
        Me.cboDfltEmplIACon.TabIndex = 2
        '
        'dtmLastImpEmpl
        '
        Me.dtmLastImpEmpl.HourFormat = VBP_Controls.ctlDateBox.HourFormatType.Format24Hour
        Me.dtmLastImpEmpl.Location = New System.Drawing.Point(109, 16)
        Me.dtmLastImpEmpl.MinuteChange = 0
        Me.dtmLastImpEmpl.MouseIcon = System.Windows.Forms.Cursors.IBeam
        Me.dtmLastImpEmpl.Name = "dtmLastImpEmpl"
        Me.dtmLastImpEmpl.SelLength = 0
        Me.dtmLastImpEmpl.SelStart = 0
        Me.dtmLastImpEmpl.SelText = ""
        Me.dtmLastImpEmpl.ShowCentury = True
        Me.dtmLastImpEmpl.ShowDateDrop = True
        Me.dtmLastImpEmpl.ShowSpinner = True
        Me.dtmLastImpEmpl.ShowTime = False
        Me.dtmLastImpEmpl.Size = New System.Drawing.Size(97, 20)
        Me.dtmLastImpEmpl.TabIndex = 0
        Me.dtmLastImpEmpl.ToolTip = ""
        Me.dtmLastImpEmpl.UseAMPM = False
        Me.dtmLastImpEmpl.Value = New Date(CType(0, Long))
        '
        'Label25
        '
        Me.Label25.BackColor = System.Drawing.Color.Transparent
        Me.Label25.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label25.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label25.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label25.Location = New System.Drawing.Point(3, 66)
        Me.Label25.Name = "Label25"
        Me.Label25.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label25.Size = New System.Drawing.Size(100, 15)
        Me.Label25.TabIndex = 127
        Me.Label25.Text = "Inactive type to use"
        Me.Label25.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label20
        '
        Me.Label20.BackColor = System.Drawing.Color.Transparent
        Me.Label20.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label20.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label20.Location = New System.Drawing.Point(3, 19)
        Me.Label20.Name = "Label20"
        Me.Label20.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label20.Size = New System.Drawing.Size(100, 15)
        Me.Label20.TabIndex = 126
        Me.Label20.Text = "Last imported on"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label10.Location = New System.Drawing.Point(3, 44)
        Me.Label10.Name = "Label10"
        Me.Label10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label10.Size = New System.Drawing.Size(100, 15)
        Me.Label10.TabIndex = 125
        Me.Label10.Text = "Contact type to use"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.Color.Transparent
        Me.Frame2.Controls.Add(Me.chkExpContIDtoAcctNo)
        Me.Frame2.Controls.Add(Me.chkContExpUpdateName)
        Me.Frame2.Controls.Add(Me.chkContExpSalesRep)
        Me.Frame2.Controls.Add(Me.chkContExpTerms)
        Me.Frame2.Controls.Add(Me.dtmLastCVExp)
        Me.Frame2.Controls.Add(Me.Label7)
        Me.Frame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(400, 344)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(370, 84)
        Me.Frame2.TabIndex = 12
        Me.Frame2.TabStop = False
        Me.Frame2.Text = "Contacts Export: Customers, Vendors && Employees"
        '
        'chkExpContIDtoAcctNo
        '
        Me.chkExpContIDtoAcctNo.BackColor = System.Drawing.Color.Transparent
        Me.chkExpContIDtoAcctNo.Checked = True
        Me.chkExpContIDtoAcctNo.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkExpContIDtoAcctNo.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkExpContIDtoAcctNo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkExpContIDtoAcctNo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkExpContIDtoAcctNo.Location = New System.Drawing.Point(11, 61)
        Me.chkExpContIDtoAcctNo.Name = "chkExpContIDtoAcctNo"
        Me.chkExpContIDtoAcctNo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkExpContIDtoAcctNo.Size = New System.Drawing.Size(203, 17)
        Me.chkExpContIDtoAcctNo.TabIndex = 5
        Me.chkExpContIDtoAcctNo.TabStop = False
        Me.chkExpContIDtoAcctNo.Text = "Export Contact ID into Account No"
        Me.chkExpContIDtoAcctNo.UseVisualStyleBackColor = False
        '
        'chkContExpUpdateName
        '
        Me.chkContExpUpdateName.BackColor = System.Drawing.Color.Transparent
        Me.chkContExpUpdateName.Checked = True
        Me.chkContExpUpdateName.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkContExpUpdateName.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkContExpUpdateName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkContExpUpdateName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkContExpUpdateName.Location = New System.Drawing.Point(12, 40)
        Me.chkContExpUpdateName.Name = "chkContExpUpdateName"
        Me.chkContExpUpdateName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkContExpUpdateName.Size = New System.Drawing.Size(203, 17)
        Me.chkContExpUpdateName.TabIndex = 3
        Me.chkContExpUpdateName.TabStop = False
        Me.chkContExpUpdateName.Text = "Update QB Name with Display Name"
        Me.chkContExpUpdateName.UseVisualStyleBackColor = False
        '
        'chkContExpSalesRep
        '
        Me.chkContExpSalesRep.BackColor = System.Drawing.Color.Transparent
        Me.chkContExpSalesRep.Checked = True
        Me.chkContExpSalesRep.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkContExpSalesRep.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkContExpSalesRep.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkContExpSalesRep.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkContExpSalesRep.Location = New System.Drawing.Point(243, 40)
        Me.chkContExpSalesRep.Name = "chkContExpSalesRep"
        Me.chkContExpSalesRep.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkContExpSalesRep.Size = New System.Drawing.Size(113, 17)
        Me.chkContExpSalesRep.TabIndex = 2
        Me.chkContExpSalesRep.TabStop = False
        Me.chkContExpSalesRep.Text = "Export Sales Rep."
        Me.chkContExpSalesRep.UseVisualStyleBackColor = False
        '
        'chkContExpTerms
        '
        Me.chkContExpTerms.BackColor = System.Drawing.Color.Transparent
        Me.chkContExpTerms.Checked = True
        Me.chkContExpTerms.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkContExpTerms.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkContExpTerms.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkContExpTerms.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkContExpTerms.Location = New System.Drawing.Point(243, 20)
        Me.chkContExpTerms.Name = "chkContExpTerms"
        Me.chkContExpTerms.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkContExpTerms.Size = New System.Drawing.Size(113, 17)
        Me.chkContExpTerms.TabIndex = 1
        Me.chkContExpTerms.TabStop = False
        Me.chkContExpTerms.Text = "Export Terms"
        Me.chkContExpTerms.UseVisualStyleBackColor = False
        '
        'dtmLastCVExp
        '
        Me.dtmLastCVExp.HourFormat = VBP_Controls.ctlDateBox.HourFormatType.Format24Hour
        Me.dtmLastCVExp.Location = New System.Drawing.Point(120, 17)
        Me.dtmLastCVExp.MinuteChange = 0
        Me.dtmLastCVExp.MouseIcon = System.Windows.Forms.Cursors.IBeam
        Me.dtmLastCVExp.Name = "dtmLastCVExp"
        Me.dtmLastCVExp.SelLength = 0
        Me.dtmLastCVExp.SelStart = 0
        Me.dtmLastCVExp.SelText = ""
        Me.dtmLastCVExp.ShowCentury = True
        Me.dtmLastCVExp.ShowDateDrop = True
        Me.dtmLastCVExp.ShowSpinner = True
        Me.dtmLastCVExp.ShowTime = False
        Me.dtmLastCVExp.Size = New System.Drawing.Size(84, 20)
        Me.dtmLastCVExp.TabIndex = 0
        Me.dtmLastCVExp.ToolTip = ""
        Me.dtmLastCVExp.UseAMPM = False
        Me.dtmLastCVExp.Value = New Date(CType(0, Long))
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(8, 18)
        Me.Label7.Name = "Label7"
        Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label7.Size = New System.Drawing.Size(92, 15)
        Me.Label7.TabIndex = 4
        Me.Label7.Text = " Last exported on"
        '
        'fraVendImport
        '
        Me.fraVendImport.BackColor = System.Drawing.Color.Transparent
        Me.fraVendImport.Controls.Add(Me.cboDfltVendIACon)
        Me.fraVendImport.Controls.Add(Me.cboDfltVendCon)
        Me.fraVendImport.Controls.Add(Me.dtmLastImpVend)
        Me.fraVendImport.Controls.Add(Me.Label6)
        Me.fraVendImport.Controls.Add(Me.Label5)
        Me.fraVendImport.Controls.Add(Me.Label1)
        Me.fraVendImport.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraVendImport.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraVendImport.Location = New System.Drawing.Point(400, 147)
        Me.fraVendImport.Name = "fraVendImport"
        Me.fraVendImport.Padding = New System.Windows.Forms.Padding(0)
        Me.fraVendImport.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraVendImport.Size = New System.Drawing.Size(367, 94)
        Me.fraVendImport.TabIndex = 15
        Me.fraVendImport.TabStop = False
        Me.fraVendImport.Text = "Vendor List Import"
        '
        'cboDfltVendIACon
        '
        Me.cboDfltVendIACon.BackColor = System.Drawing.SystemColors.Window
        Me.InitializeComponentPart2()
        Me.InitializeComponentPart3()
        Me.InitializeComponentPart4()
        Me.InitializeComponentPart5()
    End Sub
#End Region
End Class
