Partial Class ContactMassUpdateForm
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ContactMassUpdateForm))
        Dim Appearance11 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance12 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.SSTab2 = New System.Windows.Forms.TabControl()
        Me._SSTab2_TabPage0 = New System.Windows.Forms.TabPage()
        Me.cboState = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.cboTerritory = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.cboSource = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.cboSalesRep = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.cboAssignedTo = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.cboContactType = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblStarting = New System.Windows.Forms.Label()
        Me.lblContacttype = New System.Windows.Forms.Label()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmdUpdateFields = New System.Windows.Forms.Button()
        Me.txtCountry = New System.Windows.Forms.TextBox()
        Me.txtTaxRate = New System.Windows.Forms.TextBox()
        Me.txtZipCode = New System.Windows.Forms.TextBox()
        Me.chkProcess = New System.Windows.Forms.CheckBox()
        Me.txtAddr1 = New System.Windows.Forms.TextBox()
        Me.txtAddr2 = New System.Windows.Forms.TextBox()
        Me.txtAddr3 = New System.Windows.Forms.TextBox()
        Me.txtCity = New System.Windows.Forms.TextBox()
        Me._SSTab2_TabPage1 = New System.Windows.Forms.TabPage()
        Me.cboContactCategory = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.txtRemarks = New System.Windows.Forms.TextBox()
        Me.dtmEffectiveDate = New VBP_Controls.ctlDateBox()
        Me.dtmExpirationDate = New VBP_Controls.ctlDateBox()
        Me.cmdGroupAdd = New System.Windows.Forms.Button()
        Me.cmdGroupDelete = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.lblStartDay = New System.Windows.Forms.Label()
        Me.Label29 = New System.Windows.Forms.Label()
        Me._SSTab2_TabPage2 = New System.Windows.Forms.TabPage()
        Me.cboActivityType = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.cboPriority = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.cboActAssignTo = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cmdAddActivity = New System.Windows.Forms.Button()
        Me.ibxDurMinutes = New VBP_Controls.ctlDoubleBox()
        Me.ibxDurHours = New VBP_Controls.ctlDoubleBox()
        Me.ibxDurDays = New VBP_Controls.ctlDoubleBox()
        Me.dtmStartDate = New VBP_Controls.ctlDateBox()
        Me.txtActDescr = New System.Windows.Forms.TextBox()
        Me.chkCompleted = New System.Windows.Forms.CheckBox()
        Me.chkAllDay = New System.Windows.Forms.CheckBox()
        Me.txtStartTime = New System.Windows.Forms.TextBox()
        Me.chkShowCalendar = New System.Windows.Forms.CheckBox()
        Me.chkShowTaskPad = New System.Windows.Forms.CheckBox()
        Me._SSTab2_TabPage3 = New System.Windows.Forms.TabPage()
        Me.fraAPO = New System.Windows.Forms.GroupBox()
        Me.Label70 = New System.Windows.Forms.Label()
        Me.cboAPOClass = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.cmdAContactFind = New System.Windows.Forms.Button()
        Me.lblNeedProjCode = New System.Windows.Forms.Label()
        Me.lblNeedAsngTo = New System.Windows.Forms.Label()
        Me.txtAPOVendorID = New System.Windows.Forms.TextBox()
        Me.chkPO = New System.Windows.Forms.CheckBox()
        Me.txtADuration = New System.Windows.Forms.TextBox()
        Me.txtAParentID = New System.Windows.Forms.TextBox()
        Me.Label49 = New System.Windows.Forms.Label()
        Me.txtAAssociateID = New System.Windows.Forms.TextBox()
        Me.txtADocumentID = New System.Windows.Forms.TextBox()
        Me.txtAContactID = New System.Windows.Forms.TextBox()
        Me.gbBrinozo = New System.Windows.Forms.GroupBox()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.tbpACust1 = New System.Windows.Forms.TabPage()
        Me.cboAIPStatus = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.txtAProprietorID = New System.Windows.Forms.TextBox()
        Me.txtAVendorID = New System.Windows.Forms.TextBox()
        Me.chkATrigger = New System.Windows.Forms.CheckBox()
        Me.Label48 = New System.Windows.Forms.Label()
        Me.txtAStage = New System.Windows.Forms.TextBox()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.txtASpecifications = New System.Windows.Forms.TextBox()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.txtANotes = New System.Windows.Forms.TextBox()
        Me.lblNotes = New System.Windows.Forms.Label()
        Me.txtARemarks = New System.Windows.Forms.TextBox()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.txtANextSteps = New System.Windows.Forms.TextBox()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.dtmAExpirationDate = New VBP_Controls.ctlDateBox()
        Me.dtmADueDate = New VBP_Controls.ctlDateBox()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.dtmACompletedDate = New VBP_Controls.ctlDateBox()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.dtmARequestDate = New VBP_Controls.ctlDateBox()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.tbpACust2 = New System.Windows.Forms.TabPage()
        Me.txtANotifyOfService = New System.Windows.Forms.TextBox()
        Me.Label69 = New System.Windows.Forms.Label()
        Me.txtAPropAssocID = New System.Windows.Forms.TextBox()
        Me.Label68 = New System.Windows.Forms.Label()
        Me.cboACountry = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.cboAPrivate = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.Label67 = New System.Windows.Forms.Label()
        Me.cboAIPType = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.cboATakenBy = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.Label66 = New System.Windows.Forms.Label()
        Me.cboATerritory = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.Label64 = New System.Windows.Forms.Label()
        Me.cboASalesRep = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.Label62 = New System.Windows.Forms.Label()
        Me.Label65 = New System.Windows.Forms.Label()
        Me.txtAAddlInfo = New System.Windows.Forms.TextBox()
        Me.Label51 = New System.Windows.Forms.Label()
        Me.Label54 = New System.Windows.Forms.Label()
        Me.txtAClassification = New System.Windows.Forms.TextBox()
        Me.Label55 = New System.Windows.Forms.Label()
        Me.txtARegistry = New System.Windows.Forms.TextBox()
        Me.Label57 = New System.Windows.Forms.Label()
        Me.txtATitle = New System.Windows.Forms.TextBox()
        Me.Label61 = New System.Windows.Forms.Label()
        Me.cboAApprovedBy = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.txtAProject = New System.Windows.Forms.TextBox()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.lblAContactID = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.dtmAStartDate = New VBP_Controls.ctlDateBox()
        Me.txtAStartTime = New System.Windows.Forms.TextBox()
        Me.cboAStatus = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.cboAActivityType = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.cboAPriority = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.cboACompleted = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.cboAAssignedTo = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.Label16 = New System.Windows.Forms.Label()
        Me._SSTab2_TabPage4 = New System.Windows.Forms.TabPage()
        Me.lblDAddlInfo = New System.Windows.Forms.Label()
        Me.txtDAddlInfo = New System.Windows.Forms.TextBox()
        Me.txtDIPID = New System.Windows.Forms.TextBox()
        Me.lblDIPID = New System.Windows.Forms.Label()
        Me.Label50 = New System.Windows.Forms.Label()
        Me.txtDNotes = New System.Windows.Forms.TextBox()
        Me.txtDActivityID = New System.Windows.Forms.TextBox()
        Me.txtDContactID = New System.Windows.Forms.TextBox()
        Me.Label52 = New System.Windows.Forms.Label()
        Me.txtDProject = New System.Windows.Forms.TextBox()
        Me.Label53 = New System.Windows.Forms.Label()
        Me.Label56 = New System.Windows.Forms.Label()
        Me.Label58 = New System.Windows.Forms.Label()
        Me.dtmDDate = New VBP_Controls.ctlDateBox()
        Me.cboDLocationType = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.Label59 = New System.Windows.Forms.Label()
        Me.cboDDocType = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.Label60 = New System.Windows.Forms.Label()
        Me.cboDOwner = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.Label63 = New System.Windows.Forms.Label()
        Me.cmdExit = New System.Windows.Forms.Button()
        Me.lblNamedSearch = New System.Windows.Forms.Label()
        Me.grdMain = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.cmdAUpdateFields = New System.Windows.Forms.Button()
        Me.cmdDUpdateFields = New System.Windows.Forms.Button()
        Me.SSTab2.SuspendLayout()
        Me._SSTab2_TabPage0.SuspendLayout()
        CType(Me.cboState, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboTerritory, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboSource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboSalesRep, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboAssignedTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboContactType, System.ComponentModel.ISupportInitialize).BeginInit()
        Me._SSTab2_TabPage1.SuspendLayout()
        CType(Me.cboContactCategory, System.ComponentModel.ISupportInitialize).BeginInit()
        Me._SSTab2_TabPage2.SuspendLayout()
        CType(Me.cboActivityType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboPriority, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboActAssignTo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me._SSTab2_TabPage3.SuspendLayout()
        Me.fraAPO.SuspendLayout()
        CType(Me.cboAPOClass, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbBrinozo.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.tbpACust1.SuspendLayout()
        CType(Me.cboAIPStatus, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbpACust2.SuspendLayout()
        CType(Me.cboACountry, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboAPrivate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboAIPType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboATakenBy, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboATerritory, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboASalesRep, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboAApprovedBy, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboAStatus, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboAActivityType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboAPriority, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboACompleted, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboAAssignedTo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me._SSTab2_TabPage4.SuspendLayout()
        CType(Me.cboDLocationType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboDDocType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboDOwner, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SSTab2
        '
        Me.SSTab2.Controls.Add(Me._SSTab2_TabPage0)
        Me.SSTab2.Controls.Add(Me._SSTab2_TabPage1)
        Me.SSTab2.Controls.Add(Me._SSTab2_TabPage2)
        Me.SSTab2.Controls.Add(Me._SSTab2_TabPage3)
        Me.SSTab2.Controls.Add(Me._SSTab2_TabPage4)
        Me.SSTab2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab2.ItemSize = New System.Drawing.Size(42, 18)
        Me.SSTab2.Location = New System.Drawing.Point(299, 6)
        Me.SSTab2.Name = "SSTab2"
        Me.SSTab2.SelectedIndex = 2
        Me.SSTab2.Size = New System.Drawing.Size(594, 403)
        Me.SSTab2.TabIndex = 1
        '
        '_SSTab2_TabPage0
        '
        Me._SSTab2_TabPage0.Controls.Add(Me.cboState)
        Me._SSTab2_TabPage0.Controls.Add(Me.cboTerritory)
        Me._SSTab2_TabPage0.Controls.Add(Me.cboSource)
        Me._SSTab2_TabPage0.Controls.Add(Me.cboSalesRep)
        Me._SSTab2_TabPage0.Controls.Add(Me.cboAssignedTo)
        Me._SSTab2_TabPage0.Controls.Add(Me.cboContactType)
        Me._SSTab2_TabPage0.Controls.Add(Me.Label21)
        Me._SSTab2_TabPage0.Controls.Add(Me.Label20)
        Me._SSTab2_TabPage0.Controls.Add(Me.Label6)
        Me._SSTab2_TabPage0.Controls.Add(Me.Label2)
        Me._SSTab2_TabPage0.Controls.Add(Me.lblStarting)
        Me._SSTab2_TabPage0.Controls.Add(Me.lblContacttype)
        Me._SSTab2_TabPage0.Controls.Add(Me.Label36)
        Me._SSTab2_TabPage0.Controls.Add(Me.Label31)
        Me._SSTab2_TabPage0.Controls.Add(Me.Label15)
        Me._SSTab2_TabPage0.Controls.Add(Me.Label23)
        Me._SSTab2_TabPage0.Controls.Add(Me.Label17)
        Me._SSTab2_TabPage0.Controls.Add(Me.Label22)
        Me._SSTab2_TabPage0.Controls.Add(Me.Label19)
        Me._SSTab2_TabPage0.Controls.Add(Me.Label1)
        Me._SSTab2_TabPage0.Controls.Add(Me.cmdUpdateFields)
        Me._SSTab2_TabPage0.Controls.Add(Me.txtCountry)
        Me._SSTab2_TabPage0.Controls.Add(Me.txtTaxRate)
        Me._SSTab2_TabPage0.Controls.Add(Me.txtZipCode)
        Me._SSTab2_TabPage0.Controls.Add(Me.chkProcess)
        Me._SSTab2_TabPage0.Controls.Add(Me.txtAddr1)
        Me._SSTab2_TabPage0.Controls.Add(Me.txtAddr2)
        Me._SSTab2_TabPage0.Controls.Add(Me.txtAddr3)
        Me._SSTab2_TabPage0.Controls.Add(Me.txtCity)
        Me._SSTab2_TabPage0.Location = New System.Drawing.Point(4, 22)
        Me._SSTab2_TabPage0.Name = "_SSTab2_TabPage0"
        Me._SSTab2_TabPage0.Size = New System.Drawing.Size(586, 377)
        Me._SSTab2_TabPage0.TabIndex = 0
        Me._SSTab2_TabPage0.Text = "Update Contact Fields "
        Me._SSTab2_TabPage0.UseVisualStyleBackColor = True
        '
        'cboState
        '
        Me.cboState.CheckedListSettings.CheckStateMember = ""
        Me.cboState.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.cboState.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Me.cboState.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.cboState.DisplayLayout.MaxColScrollRegions = 1
        Me.cboState.DisplayLayout.MaxRowScrollRegions = 1
        Me.cboState.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.cboState.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.cboState.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect
        Me.cboState.DisplayLayout.Override.CellPadding = 0
        Me.cboState.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.cboState.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Me.cboState.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Me.cboState.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.cboState.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.cboState.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.cboState.DropDownStyle = Infragistics.Win.UltraWinGrid.UltraComboStyle.DropDownList
        Me.cboState.Location = New System.Drawing.Point(100, 166)
        Me.cboState.Name = "cboState"
        Me.cboState.Size = New System.Drawing.Size(53, 22)
        Me.cboState.TabIndex = 13
        '
        'cboTerritory
        '
        Me.cboTerritory.CheckedListSettings.CheckStateMember = ""
        Me.cboTerritory.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.cboTerritory.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Me.cboTerritory.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.cboTerritory.DisplayLayout.MaxColScrollRegions = 1
        Me.cboTerritory.DisplayLayout.MaxRowScrollRegions = 1
        Me.cboTerritory.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.cboTerritory.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.cboTerritory.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect
        Me.cboTerritory.DisplayLayout.Override.CellPadding = 0
        Me.cboTerritory.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.cboTerritory.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Me.cboTerritory.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Me.cboTerritory.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.cboTerritory.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.cboTerritory.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.cboTerritory.DropDownStyle = Infragistics.Win.UltraWinGrid.UltraComboStyle.DropDownList
        Me.cboTerritory.Location = New System.Drawing.Point(345, 107)
        Me.cboTerritory.Name = "cboTerritory"
        Me.cboTerritory.Size = New System.Drawing.Size(142, 22)
        Me.cboTerritory.TabIndex = 10
        '
        'cboSource
        '
        Me.cboSource.CheckedListSettings.CheckStateMember = ""
        Me.cboSource.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.cboSource.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Me.cboSource.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.cboSource.DisplayLayout.MaxColScrollRegions = 1
        Me.cboSource.DisplayLayout.MaxRowScrollRegions = 1
        Me.cboSource.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.cboSource.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.cboSource.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect
        Me.cboSource.DisplayLayout.Override.CellPadding = 0
        Me.cboSource.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.cboSource.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Me.cboSource.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Me.cboSource.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.cboSource.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.cboSource.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.cboSource.DropDownStyle = Infragistics.Win.UltraWinGrid.UltraComboStyle.DropDownList
        Me.cboSource.Location = New System.Drawing.Point(345, 47)
        Me.cboSource.Name = "cboSource"
        Me.cboSource.Size = New System.Drawing.Size(142, 22)
        Me.cboSource.TabIndex = 6
        '
        'cboSalesRep
        '
        Me.cboSalesRep.CheckedListSettings.CheckStateMember = ""
        Me.cboSalesRep.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.cboSalesRep.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Me.cboSalesRep.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.cboSalesRep.DisplayLayout.MaxColScrollRegions = 1
        Me.cboSalesRep.DisplayLayout.MaxRowScrollRegions = 1
        Me.cboSalesRep.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.cboSalesRep.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.cboSalesRep.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect
        Me.cboSalesRep.DisplayLayout.Override.CellPadding = 0
        Me.cboSalesRep.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.cboSalesRep.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Me.cboSalesRep.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Me.cboSalesRep.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.cboSalesRep.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.cboSalesRep.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.cboSalesRep.DropDownStyle = Infragistics.Win.UltraWinGrid.UltraComboStyle.DropDownList
        Me.cboSalesRep.Location = New System.Drawing.Point(345, 77)
        Me.cboSalesRep.Name = "cboSalesRep"
        Me.cboSalesRep.Size = New System.Drawing.Size(142, 22)
        Me.cboSalesRep.TabIndex = 8
        '
        'cboAssignedTo
        '
        Me.cboAssignedTo.CheckedListSettings.CheckStateMember = ""
        Me.cboAssignedTo.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.cboAssignedTo.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Me.cboAssignedTo.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.cboAssignedTo.DisplayLayout.MaxColScrollRegions = 1
        Me.cboAssignedTo.DisplayLayout.MaxRowScrollRegions = 1
        Me.cboAssignedTo.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.cboAssignedTo.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.cboAssignedTo.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect
        Me.cboAssignedTo.DisplayLayout.Override.CellPadding = 0
        Me.cboAssignedTo.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.cboAssignedTo.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Me.cboAssignedTo.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Me.cboAssignedTo.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.cboAssignedTo.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.cboAssignedTo.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.cboAssignedTo.DropDownStyle = Infragistics.Win.UltraWinGrid.UltraComboStyle.DropDownList
        Me.cboAssignedTo.Location = New System.Drawing.Point(100, 47)
        Me.cboAssignedTo.Name = "cboAssignedTo"
        Me.cboAssignedTo.Size = New System.Drawing.Size(154, 22)
        Me.cboAssignedTo.TabIndex = 5
        '
        'cboContactType
        '
        Me.cboContactType.CheckedListSettings.CheckStateMember = ""
        Me.cboContactType.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.cboContactType.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Me.cboContactType.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.cboContactType.DisplayLayout.MaxColScrollRegions = 1
        Me.cboContactType.DisplayLayout.MaxRowScrollRegions = 1
        Me.cboContactType.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.cboContactType.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.cboContactType.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect
        Me.cboContactType.DisplayLayout.Override.CellPadding = 0
        Me.cboContactType.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.cboContactType.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Me.cboContactType.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Me.cboContactType.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.cboContactType.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.cboContactType.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.cboContactType.DropDownStyle = Infragistics.Win.UltraWinGrid.UltraComboStyle.DropDownList
        Me.cboContactType.Location = New System.Drawing.Point(100, 17)
        Me.cboContactType.Name = "cboContactType"
        Me.cboContactType.Size = New System.Drawing.Size(154, 22)
        Me.cboContactType.TabIndex = 3
        '
        'Label21
        '
        Me.Label21.BackColor = System.Drawing.SystemColors.Control
        Me.Label21.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label21.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label21.Location = New System.Drawing.Point(404, 288)
        Me.Label21.Name = "Label21"
        Me.Label21.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label21.Size = New System.Drawing.Size(65, 17)
        Me.Label21.TabIndex = 53
        Me.Label21.Text = "<-- not visible"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.Label21.Visible = False
        '
        'Label20
        '
        Me.Label20.BackColor = System.Drawing.Color.Transparent
        Me.Label20.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label20.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label20.Location = New System.Drawing.Point(3, 199)
        Me.Label20.Name = "Label20"
        Me.Label20.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label20.Size = New System.Drawing.Size(90, 17)
        Me.Label20.TabIndex = 54
        Me.Label20.Text = "Country: "
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(280, 139)
        Me.Label6.Name = "Label6"
        Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label6.Size = New System.Drawing.Size(62, 17)
        Me.Label6.TabIndex = 55
        Me.Label6.Text = "Tax Rate:"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(280, 110)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(62, 17)
        Me.Label2.TabIndex = 56
        Me.Label2.Text = "Territory:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblStarting
        '
        Me.lblStarting.BackColor = System.Drawing.Color.Transparent
        Me.lblStarting.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblStarting.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStarting.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblStarting.Location = New System.Drawing.Point(3, 50)
        Me.lblStarting.Name = "lblStarting"
        Me.lblStarting.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblStarting.Size = New System.Drawing.Size(90, 17)
        Me.lblStarting.TabIndex = 57
        Me.lblStarting.Text = "Assigned To: "
        Me.lblStarting.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblContacttype
        '
        Me.lblContacttype.BackColor = System.Drawing.Color.Transparent
        Me.lblContacttype.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblContacttype.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblContacttype.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblContacttype.Location = New System.Drawing.Point(3, 20)
        Me.lblContacttype.Name = "lblContacttype"
        Me.lblContacttype.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblContacttype.Size = New System.Drawing.Size(90, 17)
        Me.lblContacttype.TabIndex = 58
        Me.lblContacttype.Text = "Contact Type: "
        Me.lblContacttype.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label36
        '
        Me.Label36.BackColor = System.Drawing.Color.Transparent
        Me.Label36.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label36.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label36.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label36.Location = New System.Drawing.Point(280, 50)
        Me.Label36.Name = "Label36"
        Me.Label36.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label36.Size = New System.Drawing.Size(62, 17)
        Me.Label36.TabIndex = 59
        Me.Label36.Text = "Source: "
        Me.Label36.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label31
        '
        Me.Label31.BackColor = System.Drawing.Color.Transparent
        Me.Label31.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label31.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label31.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label31.Location = New System.Drawing.Point(280, 80)
        Me.Label31.Name = "Label31"
        Me.Label31.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label31.Size = New System.Drawing.Size(62, 17)
        Me.Label31.TabIndex = 60
        Me.Label31.Text = "Sales Rep:"
        Me.Label31.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label15
        '
        Me.Label15.BackColor = System.Drawing.Color.Transparent
        Me.Label15.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label15.Location = New System.Drawing.Point(3, 79)
        Me.Label15.Name = "Label15"
        Me.Label15.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label15.Size = New System.Drawing.Size(90, 17)
        Me.Label15.TabIndex = 61
        Me.Label15.Text = "Address 1: "
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label23
        '
        Me.Label23.BackColor = System.Drawing.Color.Transparent
        Me.Label23.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label23.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label23.Location = New System.Drawing.Point(3, 109)
        Me.Label23.Name = "Label23"
        Me.Label23.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label23.Size = New System.Drawing.Size(90, 17)
        Me.Label23.TabIndex = 62
        Me.Label23.Text = "Address 2: "
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label17
        '
        Me.Label17.BackColor = System.Drawing.SystemColors.Control
        Me.Label17.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label17.Location = New System.Drawing.Point(215, 287)
        Me.Label17.Name = "Label17"
        Me.Label17.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label17.Size = New System.Drawing.Size(61, 17)
        Me.Label17.TabIndex = 63
        Me.Label17.Text = "Address 3: "
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.Label17.Visible = False
        '
        'Label22
        '
        Me.Label22.BackColor = System.Drawing.Color.Transparent
        Me.Label22.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label22.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label22.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label22.Location = New System.Drawing.Point(3, 139)
        Me.Label22.Name = "Label22"
        Me.Label22.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label22.Size = New System.Drawing.Size(90, 17)
        Me.Label22.TabIndex = 64
        Me.Label22.Text = "City: "
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label19
        '
        Me.Label19.BackColor = System.Drawing.Color.Transparent
        Me.Label19.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label19.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label19.Location = New System.Drawing.Point(3, 169)
        Me.Label19.Name = "Label19"
        Me.Label19.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label19.Size = New System.Drawing.Size(90, 17)
        Me.Label19.TabIndex = 65
        Me.Label19.Text = "State: "
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(159, 169)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(29, 17)
        Me.Label1.TabIndex = 66
        Me.Label1.Text = "Zip:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cmdUpdateFields
        '
        Me.cmdUpdateFields.Location = New System.Drawing.Point(310, 220)
        Me.cmdUpdateFields.Name = "cmdUpdateFields"
        Me.cmdUpdateFields.Size = New System.Drawing.Size(177, 23)
        Me.cmdUpdateFields.TabIndex = 16
        Me.cmdUpdateFields.Text = "Update All Selected Contacts"
        '
        'txtCountry
        '
        Me.txtCountry.AcceptsReturn = True
        Me.txtCountry.BackColor = System.Drawing.SystemColors.Window
        Me.txtCountry.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtCountry.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCountry.ForeColor = System.Drawing.Color.Black
        Me.txtCountry.Location = New System.Drawing.Point(100, 197)
        Me.txtCountry.MaxLength = 0
        Me.txtCountry.Name = "txtCountry"
        Me.txtCountry.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtCountry.Size = New System.Drawing.Size(154, 20)
        Me.txtCountry.TabIndex = 15
        '
        'txtTaxRate
        '
        Me.txtTaxRate.AcceptsReturn = True
        Me.txtTaxRate.BackColor = System.Drawing.SystemColors.Window
        Me.txtTaxRate.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtTaxRate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTaxRate.ForeColor = System.Drawing.Color.Black
        Me.txtTaxRate.Location = New System.Drawing.Point(345, 137)
        Me.txtTaxRate.MaxLength = 0
        Me.txtTaxRate.Name = "txtTaxRate"
        Me.txtTaxRate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtTaxRate.Size = New System.Drawing.Size(47, 20)
        Me.txtTaxRate.TabIndex = 12
        '
        'txtZipCode
        '
        Me.txtZipCode.AcceptsReturn = True
        Me.txtZipCode.BackColor = System.Drawing.SystemColors.Window
        Me.txtZipCode.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtZipCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtZipCode.ForeColor = System.Drawing.Color.Black
        Me.txtZipCode.Location = New System.Drawing.Point(193, 167)
        Me.txtZipCode.MaxLength = 0
        Me.txtZipCode.Name = "txtZipCode"
        Me.txtZipCode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtZipCode.Size = New System.Drawing.Size(61, 20)
        Me.txtZipCode.TabIndex = 14
        '
        'chkProcess
        '
        Me.chkProcess.AutoSize = True
        Me.chkProcess.BackColor = System.Drawing.Color.Transparent
        Me.chkProcess.Checked = True
        Me.chkProcess.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkProcess.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkProcess.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkProcess.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkProcess.Location = New System.Drawing.Point(281, 20)
        Me.chkProcess.Name = "chkProcess"
        Me.chkProcess.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkProcess.Size = New System.Drawing.Size(212, 17)
        Me.chkProcess.TabIndex = 4
        Me.chkProcess.Text = "Trigger Selected Contact Type Process"
        Me.chkProcess.UseVisualStyleBackColor = False
        '
        'txtAddr1
        '
        Me.txtAddr1.AcceptsReturn = True
        Me.txtAddr1.BackColor = System.Drawing.SystemColors.Window
        Me.txtAddr1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtAddr1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAddr1.ForeColor = System.Drawing.Color.Black
        Me.txtAddr1.Location = New System.Drawing.Point(100, 77)
        Me.txtAddr1.MaxLength = 0
        Me.txtAddr1.Name = "txtAddr1"
        Me.txtAddr1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtAddr1.Size = New System.Drawing.Size(154, 20)
        Me.txtAddr1.TabIndex = 7
        '
        'txtAddr2
        '
        Me.txtAddr2.AcceptsReturn = True
        Me.txtAddr2.BackColor = System.Drawing.SystemColors.Window
        Me.txtAddr2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtAddr2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAddr2.ForeColor = System.Drawing.Color.Black
        Me.txtAddr2.Location = New System.Drawing.Point(100, 107)
        Me.txtAddr2.MaxLength = 0
        Me.txtAddr2.Name = "txtAddr2"
        Me.txtAddr2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtAddr2.Size = New System.Drawing.Size(154, 20)
        Me.txtAddr2.TabIndex = 9
        '
        'txtAddr3
        '
        Me.txtAddr3.AcceptsReturn = True
        Me.txtAddr3.BackColor = System.Drawing.SystemColors.Window
        Me.txtAddr3.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtAddr3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAddr3.ForeColor = System.Drawing.Color.Black
        Me.txtAddr3.Location = New System.Drawing.Point(283, 284)
        Me.txtAddr3.MaxLength = 0
        Me.txtAddr3.Name = "txtAddr3"
        Me.txtAddr3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtAddr3.Size = New System.Drawing.Size(117, 20)
        Me.txtAddr3.TabIndex = 45
        Me.txtAddr3.Visible = False
        '
        'txtCity
        '
        Me.txtCity.AcceptsReturn = True
        Me.txtCity.BackColor = System.Drawing.SystemColors.Window
        Me.txtCity.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtCity.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCity.ForeColor = System.Drawing.Color.Black
        Me.txtCity.Location = New System.Drawing.Point(100, 137)
        Me.txtCity.MaxLength = 0
        Me.txtCity.Name = "txtCity"
        Me.txtCity.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtCity.Size = New System.Drawing.Size(154, 20)
        Me.txtCity.TabIndex = 11
        '
        '_SSTab2_TabPage1
        '
        Me._SSTab2_TabPage1.Controls.Add(Me.cboContactCategory)
        Me._SSTab2_TabPage1.Controls.Add(Me.txtRemarks)
        Me._SSTab2_TabPage1.Controls.Add(Me.dtmEffectiveDate)
        Me._SSTab2_TabPage1.Controls.Add(Me.dtmExpirationDate)
        Me._SSTab2_TabPage1.Controls.Add(Me.cmdGroupAdd)
        Me._SSTab2_TabPage1.Controls.Add(Me.cmdGroupDelete)
        Me._SSTab2_TabPage1.Controls.Add(Me.Label5)
        Me._SSTab2_TabPage1.Controls.Add(Me.Label4)
        Me._SSTab2_TabPage1.Controls.Add(Me.lblStartDay)
        Me._SSTab2_TabPage1.Controls.Add(Me.Label29)
        Me._SSTab2_TabPage1.Location = New System.Drawing.Point(4, 22)
        Me._SSTab2_TabPage1.Name = "_SSTab2_TabPage1"
        Me._SSTab2_TabPage1.Size = New System.Drawing.Size(586, 377)
        Me._SSTab2_TabPage1.TabIndex = 1
        Me._SSTab2_TabPage1.Text = "Add or Delete Group"
        Me._SSTab2_TabPage1.UseVisualStyleBackColor = True
        '
        'cboContactCategory
        '
        Me.cboContactCategory.CheckedListSettings.CheckStateMember = ""
        Me.cboContactCategory.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.cboContactCategory.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Me.cboContactCategory.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.cboContactCategory.DisplayLayout.MaxColScrollRegions = 1
        Me.cboContactCategory.DisplayLayout.MaxRowScrollRegions = 1
        Me.cboContactCategory.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.cboContactCategory.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.cboContactCategory.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect
        Me.cboContactCategory.DisplayLayout.Override.CellPadding = 0
        Me.cboContactCategory.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.cboContactCategory.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Me.cboContactCategory.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Me.cboContactCategory.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.cboContactCategory.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.cboContactCategory.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.cboContactCategory.DropDownStyle = Infragistics.Win.UltraWinGrid.UltraComboStyle.DropDownList
        Me.cboContactCategory.Location = New System.Drawing.Point(96, 16)
        Me.cboContactCategory.Name = "cboContactCategory"
        Me.cboContactCategory.Size = New System.Drawing.Size(172, 22)
        Me.cboContactCategory.TabIndex = 18
        '
        'txtRemarks
        '
        Me.txtRemarks.AcceptsReturn = True
        Me.txtRemarks.BackColor = System.Drawing.SystemColors.Window
        Me.txtRemarks.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtRemarks.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRemarks.ForeColor = System.Drawing.Color.Black
        Me.txtRemarks.Location = New System.Drawing.Point(96, 73)
        Me.txtRemarks.MaxLength = 0
        Me.txtRemarks.Multiline = True
        Me.txtRemarks.Name = "txtRemarks"
        Me.txtRemarks.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtRemarks.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtRemarks.Size = New System.Drawing.Size(390, 126)
        Me.txtRemarks.TabIndex = 21
        Me.txtRemarks.TabStop = False
        '
        'dtmEffectiveDate
        '
        Me.dtmEffectiveDate.HourFormat = VBP_Controls.ctlDateBox.HourFormatType.Format24Hour
        Me.dtmEffectiveDate.Location = New System.Drawing.Point(96, 45)
        Me.dtmEffectiveDate.MinuteChange = 0
        Me.dtmEffectiveDate.MouseIcon = System.Windows.Forms.Cursors.IBeam
        Me.dtmEffectiveDate.Name = "dtmEffectiveDate"
        Me.dtmEffectiveDate.SelLength = 0
        Me.dtmEffectiveDate.SelStart = 0
        Me.dtmEffectiveDate.SelText = ""
        Me.dtmEffectiveDate.ShowCentury = True
        Me.dtmEffectiveDate.ShowDateDrop = True
        Me.dtmEffectiveDate.ShowSpinner = True
        Me.dtmEffectiveDate.ShowTime = False
        Me.dtmEffectiveDate.Size = New System.Drawing.Size(84, 20)
        Me.dtmEffectiveDate.TabIndex = 19
        Me.dtmEffectiveDate.ToolTip = ""
        Me.dtmEffectiveDate.UseAMPM = False
        Me.dtmEffectiveDate.Value = New Date(0)
        '
        'dtmExpirationDate
        '
        Me.dtmExpirationDate.HourFormat = VBP_Controls.ctlDateBox.HourFormatType.Format24Hour
        Me.dtmExpirationDate.Location = New System.Drawing.Point(245, 45)
        Me.dtmExpirationDate.MinuteChange = 0
        Me.dtmExpirationDate.MouseIcon = System.Windows.Forms.Cursors.IBeam
        Me.dtmExpirationDate.Name = "dtmExpirationDate"
        Me.dtmExpirationDate.SelLength = 0
        Me.dtmExpirationDate.SelStart = 0
        Me.dtmExpirationDate.SelText = ""
        Me.dtmExpirationDate.ShowCentury = True
        Me.dtmExpirationDate.ShowDateDrop = True
        Me.dtmExpirationDate.ShowSpinner = True
        Me.dtmExpirationDate.ShowTime = False
        Me.dtmExpirationDate.Size = New System.Drawing.Size(84, 20)
        Me.dtmExpirationDate.TabIndex = 20
        Me.dtmExpirationDate.ToolTip = ""
        Me.dtmExpirationDate.UseAMPM = False
        Me.dtmExpirationDate.Value = New Date(0)
        '
        'cmdGroupAdd
        '
        Me.cmdGroupAdd.Location = New System.Drawing.Point(244, 219)
        Me.cmdGroupAdd.Name = "cmdGroupAdd"
        Me.cmdGroupAdd.Size = New System.Drawing.Size(117, 23)
        Me.cmdGroupAdd.TabIndex = 22
        Me.cmdGroupAdd.Text = "Add Group"
        '
        'cmdGroupDelete
        '
        Me.cmdGroupDelete.Location = New System.Drawing.Point(369, 219)
        Me.cmdGroupDelete.Name = "cmdGroupDelete"
        Me.cmdGroupDelete.Size = New System.Drawing.Size(117, 23)
        Me.cmdGroupDelete.TabIndex = 23
        Me.cmdGroupDelete.Text = "Delete Group"
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(13, 73)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(81, 17)
        Me.Label5.TabIndex = 17
        Me.Label5.Text = "Remarks: "
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(14, 47)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(81, 17)
        Me.Label4.TabIndex = 16
        Me.Label4.Text = "Effective: "
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblStartDay
        '
        Me.lblStartDay.BackColor = System.Drawing.Color.Transparent
        Me.lblStartDay.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblStartDay.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStartDay.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblStartDay.Location = New System.Drawing.Point(185, 47)
        Me.lblStartDay.Name = "lblStartDay"
        Me.lblStartDay.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblStartDay.Size = New System.Drawing.Size(58, 17)
        Me.lblStartDay.TabIndex = 15
        Me.lblStartDay.Text = "Expiration: "
        Me.lblStartDay.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label29
        '
        Me.Label29.BackColor = System.Drawing.Color.Transparent
        Me.Label29.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label29.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label29.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label29.Location = New System.Drawing.Point(7, 17)
        Me.Label29.Name = "Label29"
        Me.Label29.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label29.Size = New System.Drawing.Size(91, 17)
        Me.Label29.TabIndex = 14
        Me.Label29.Text = "Group/Category:"
        '
        '_SSTab2_TabPage2
        '
        Me._SSTab2_TabPage2.Controls.Add(Me.cboActivityType)
        Me._SSTab2_TabPage2.Controls.Add(Me.cboPriority)
        Me._SSTab2_TabPage2.Controls.Add(Me.cboActAssignTo)
        Me._SSTab2_TabPage2.Controls.Add(Me.Label14)
        Me._SSTab2_TabPage2.Controls.Add(Me.Label13)
        Me._SSTab2_TabPage2.Controls.Add(Me.Label12)
        Me._SSTab2_TabPage2.Controls.Add(Me.Label11)
        Me._SSTab2_TabPage2.Controls.Add(Me.Label10)
        Me._SSTab2_TabPage2.Controls.Add(Me.Label9)
        Me._SSTab2_TabPage2.Controls.Add(Me.Label8)
        Me._SSTab2_TabPage2.Controls.Add(Me.Label7)
        Me._SSTab2_TabPage2.Controls.Add(Me.Label3)
        Me._SSTab2_TabPage2.Controls.Add(Me.cmdAddActivity)
        Me._SSTab2_TabPage2.Controls.Add(Me.ibxDurMinutes)
        Me._SSTab2_TabPage2.Controls.Add(Me.ibxDurHours)
        Me._SSTab2_TabPage2.Controls.Add(Me.ibxDurDays)
        Me._SSTab2_TabPage2.Controls.Add(Me.dtmStartDate)
        Me._SSTab2_TabPage2.Controls.Add(Me.txtActDescr)
        Me._SSTab2_TabPage2.Controls.Add(Me.chkCompleted)
        Me._SSTab2_TabPage2.Controls.Add(Me.chkAllDay)
        Me._SSTab2_TabPage2.Controls.Add(Me.txtStartTime)
        Me._SSTab2_TabPage2.Controls.Add(Me.chkShowCalendar)
        Me._SSTab2_TabPage2.Controls.Add(Me.chkShowTaskPad)
        Me._SSTab2_TabPage2.Location = New System.Drawing.Point(4, 22)
        Me._SSTab2_TabPage2.Name = "_SSTab2_TabPage2"
        Me._SSTab2_TabPage2.Size = New System.Drawing.Size(586, 377)
        Me._SSTab2_TabPage2.TabIndex = 2
        Me._SSTab2_TabPage2.Text = "Add Activity/Service Order"
        Me._SSTab2_TabPage2.UseVisualStyleBackColor = True
        '
        'cboActivityType
        '
        Me.cboActivityType.CheckedListSettings.CheckStateMember = ""
        Me.cboActivityType.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.cboActivityType.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Me.cboActivityType.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.cboActivityType.DisplayLayout.MaxColScrollRegions = 1
        Me.cboActivityType.DisplayLayout.MaxRowScrollRegions = 1
        Me.cboActivityType.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.cboActivityType.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.cboActivityType.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect
        Me.cboActivityType.DisplayLayout.Override.CellPadding = 0
        Me.cboActivityType.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.cboActivityType.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Me.cboActivityType.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Me.cboActivityType.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.cboActivityType.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.cboActivityType.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.cboActivityType.DropDownStyle = Infragistics.Win.UltraWinGrid.UltraComboStyle.DropDownList
        Me.cboActivityType.Location = New System.Drawing.Point(83, 18)
        Me.cboActivityType.Name = "cboActivityType"
        Me.cboActivityType.Size = New System.Drawing.Size(147, 22)
        Me.cboActivityType.TabIndex = 25
        '
        'cboPriority
        '
        Me.cboPriority.CheckedListSettings.CheckStateMember = ""
        Me.cboPriority.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.cboPriority.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Me.cboPriority.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.cboPriority.DisplayLayout.MaxColScrollRegions = 1
        Me.cboPriority.DisplayLayout.MaxRowScrollRegions = 1
        Me.cboPriority.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.cboPriority.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.cboPriority.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect
        Me.cboPriority.DisplayLayout.Override.CellPadding = 0
        Me.cboPriority.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.cboPriority.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Me.cboPriority.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Me.cboPriority.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.cboPriority.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.cboPriority.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.cboPriority.DropDownStyle = Infragistics.Win.UltraWinGrid.UltraComboStyle.DropDownList
        Me.cboPriority.Location = New System.Drawing.Point(326, 18)
        Me.cboPriority.Name = "cboPriority"
        Me.cboPriority.Size = New System.Drawing.Size(43, 22)
        Me.cboPriority.TabIndex = 26
        '
        'cboActAssignTo
        '
        Me.cboActAssignTo.CheckedListSettings.CheckStateMember = ""
        Me.cboActAssignTo.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.cboActAssignTo.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Me.cboActAssignTo.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.cboActAssignTo.DisplayLayout.MaxColScrollRegions = 1
        Me.cboActAssignTo.DisplayLayout.MaxRowScrollRegions = 1
        Me.cboActAssignTo.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.cboActAssignTo.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.cboActAssignTo.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect
        Me.cboActAssignTo.DisplayLayout.Override.CellPadding = 0
        Me.cboActAssignTo.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.cboActAssignTo.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Me.cboActAssignTo.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Me.cboActAssignTo.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.cboActAssignTo.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.cboActAssignTo.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.cboActAssignTo.DropDownStyle = Infragistics.Win.UltraWinGrid.UltraComboStyle.DropDownList
        Me.cboActAssignTo.Location = New System.Drawing.Point(327, 47)
        Me.cboActAssignTo.Name = "cboActAssignTo"
        Me.cboActAssignTo.Size = New System.Drawing.Size(156, 22)
        Me.cboActAssignTo.TabIndex = 30
        '
        'Label14
        '
        Me.Label14.BackColor = System.Drawing.Color.Transparent
        Me.Label14.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label14.Location = New System.Drawing.Point(8, 127)
        Me.Label14.Name = "Label14"
        Me.Label14.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label14.Size = New System.Drawing.Size(71, 17)
        Me.Label14.TabIndex = 27
        Me.Label14.Text = "Description: "
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.Color.Transparent
        Me.Label13.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label13.Location = New System.Drawing.Point(248, 50)
        Me.Label13.Name = "Label13"
        Me.Label13.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label13.Size = New System.Drawing.Size(73, 17)
        Me.Label13.TabIndex = 28
        Me.Label13.Text = "Assigned To: "
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.Color.Transparent
        Me.Label12.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label12.Location = New System.Drawing.Point(248, 21)
        Me.Label12.Name = "Label12"
        Me.Label12.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label12.Size = New System.Drawing.Size(73, 17)
        Me.Label12.TabIndex = 29
        Me.Label12.Text = "Priority: "
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.Color.Transparent
        Me.Label11.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label11.Location = New System.Drawing.Point(168, 77)
        Me.Label11.Name = "Label11"
        Me.Label11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label11.Size = New System.Drawing.Size(45, 17)
        Me.Label11.TabIndex = 30
        Me.Label11.Text = "Minutes"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label10.Location = New System.Drawing.Point(132, 77)
        Me.Label10.Name = "Label10"
        Me.Label10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label10.Size = New System.Drawing.Size(35, 17)
        Me.Label10.TabIndex = 31
        Me.Label10.Text = "Hours"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label9.Location = New System.Drawing.Point(88, 77)
        Me.Label9.Name = "Label9"
        Me.Label9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label9.Size = New System.Drawing.Size(38, 17)
        Me.Label9.TabIndex = 32
        Me.Label9.Text = "Days"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label8.Location = New System.Drawing.Point(8, 97)
        Me.Label8.Name = "Label8"
        Me.Label8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label8.Size = New System.Drawing.Size(71, 17)
        Me.Label8.TabIndex = 33
        Me.Label8.Text = "Duration:"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(8, 21)
        Me.Label7.Name = "Label7"
        Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label7.Size = New System.Drawing.Size(71, 17)
        Me.Label7.TabIndex = 34
        Me.Label7.Text = "Activity Type:"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(8, 50)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(71, 17)
        Me.Label3.TabIndex = 35
        Me.Label3.Text = "Start:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cmdAddActivity
        '
        Me.cmdAddActivity.Location = New System.Drawing.Point(228, 218)
        Me.cmdAddActivity.Name = "cmdAddActivity"
        Me.cmdAddActivity.Size = New System.Drawing.Size(258, 23)
        Me.cmdAddActivity.TabIndex = 38
        Me.cmdAddActivity.Text = "Add to Each Selected Contact "
        '
        'ibxDurMinutes
        '
        Me.ibxDurMinutes.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.ibxDurMinutes.CustomFormat = ""
        Me.ibxDurMinutes.DecimalPlaces = 0
        Me.ibxDurMinutes.FillColor = System.Drawing.SystemColors.Window
        Me.ibxDurMinutes.FocusSelect = False
        Me.ibxDurMinutes.Location = New System.Drawing.Point(176, 95)
        Me.ibxDurMinutes.MaxValue = 0.0R
        Me.ibxDurMinutes.MinValue = 0.0R
        Me.ibxDurMinutes.MoneyFormat = False
        Me.ibxDurMinutes.MouseIcon = System.Windows.Forms.Cursors.Default
        Me.ibxDurMinutes.Name = "ibxDurMinutes"
        Me.ibxDurMinutes.SelText = ""
        Me.ibxDurMinutes.Size = New System.Drawing.Size(41, 20)
        Me.ibxDurMinutes.Spin = VBP_Controls.clsControls.SpinType.Right_Spin
        Me.ibxDurMinutes.SpinChange = 1.0R
        Me.ibxDurMinutes.TabIndex = 33
        Me.ibxDurMinutes.TextColor = System.Drawing.SystemColors.WindowText
        Me.ibxDurMinutes.ToolTip = ""
        Me.ibxDurMinutes.Value = 0.0R
        '
        'ibxDurHours
        '
        Me.ibxDurHours.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.ibxDurHours.CustomFormat = ""
        Me.ibxDurHours.DecimalPlaces = 0
        Me.ibxDurHours.FillColor = System.Drawing.SystemColors.Window
        Me.ibxDurHours.FocusSelect = False
        Me.ibxDurHours.Location = New System.Drawing.Point(132, 95)
        Me.ibxDurHours.MaxValue = 0.0R
        Me.ibxDurHours.MinValue = 0.0R
        Me.ibxDurHours.MoneyFormat = False
        Me.ibxDurHours.MouseIcon = System.Windows.Forms.Cursors.Default
        Me.ibxDurHours.Name = "ibxDurHours"
        Me.ibxDurHours.SelText = ""
        Me.ibxDurHours.Size = New System.Drawing.Size(41, 20)
        Me.ibxDurHours.Spin = VBP_Controls.clsControls.SpinType.Right_Spin
        Me.ibxDurHours.SpinChange = 1.0R
        Me.ibxDurHours.TabIndex = 32
        Me.ibxDurHours.TextColor = System.Drawing.SystemColors.WindowText
        Me.ibxDurHours.ToolTip = ""
        Me.ibxDurHours.Value = 0.0R
        '
        'ibxDurDays
        '
        Me.ibxDurDays.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.ibxDurDays.CustomFormat = ""
        Me.ibxDurDays.DecimalPlaces = 0
        Me.ibxDurDays.FillColor = System.Drawing.SystemColors.Window
        Me.ibxDurDays.FocusSelect = False
        Me.ibxDurDays.Location = New System.Drawing.Point(83, 95)
        Me.ibxDurDays.MaxValue = 0.0R
        Me.ibxDurDays.MinValue = 0.0R
        Me.ibxDurDays.MoneyFormat = False
        Me.ibxDurDays.MouseIcon = System.Windows.Forms.Cursors.Default
        Me.ibxDurDays.Name = "ibxDurDays"
        Me.ibxDurDays.SelText = ""
        Me.ibxDurDays.Size = New System.Drawing.Size(45, 20)
        Me.ibxDurDays.Spin = VBP_Controls.clsControls.SpinType.Right_Spin
        Me.ibxDurDays.SpinChange = 1.0R
        Me.ibxDurDays.TabIndex = 31
        Me.ibxDurDays.TextColor = System.Drawing.SystemColors.WindowText
        Me.ibxDurDays.ToolTip = ""
        Me.ibxDurDays.Value = 0.0R
        '
        'dtmStartDate
        '
        Me.dtmStartDate.HourFormat = VBP_Controls.ctlDateBox.HourFormatType.Format24Hour
        Me.dtmStartDate.Location = New System.Drawing.Point(83, 48)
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
        Me.dtmStartDate.TabIndex = 28
        Me.dtmStartDate.ToolTip = ""
        Me.dtmStartDate.UseAMPM = False
        Me.dtmStartDate.Value = New Date(0)
        '
        'txtActDescr
        '
        Me.txtActDescr.AcceptsReturn = True
        Me.txtActDescr.BackColor = System.Drawing.SystemColors.Window
        Me.txtActDescr.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtActDescr.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtActDescr.ForeColor = System.Drawing.Color.Black
        Me.txtActDescr.Location = New System.Drawing.Point(83, 125)
        Me.txtActDescr.MaxLength = 254
        Me.txtActDescr.Multiline = True
        Me.txtActDescr.Name = "txtActDescr"
        Me.txtActDescr.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtActDescr.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtActDescr.Size = New System.Drawing.Size(400, 77)
        Me.txtActDescr.TabIndex = 37
        '
        'chkCompleted
        '
        Me.chkCompleted.AutoSize = True
        Me.chkCompleted.BackColor = System.Drawing.Color.Transparent
        Me.chkCompleted.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkCompleted.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCompleted.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCompleted.Location = New System.Drawing.Point(388, 21)
        Me.chkCompleted.Name = "chkCompleted"
        Me.chkCompleted.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkCompleted.Size = New System.Drawing.Size(76, 17)
        Me.chkCompleted.TabIndex = 27
        Me.chkCompleted.Text = "Completed"
        Me.chkCompleted.UseVisualStyleBackColor = False
        '
        'chkAllDay
        '
        Me.chkAllDay.BackColor = System.Drawing.Color.Transparent
        Me.chkAllDay.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkAllDay.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAllDay.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAllDay.Location = New System.Drawing.Point(228, 97)
        Me.chkAllDay.Name = "chkAllDay"
        Me.chkAllDay.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkAllDay.Size = New System.Drawing.Size(75, 17)
        Me.chkAllDay.TabIndex = 34
        Me.chkAllDay.Text = "All Day Activity"
        Me.chkAllDay.UseVisualStyleBackColor = False
        '
        'txtStartTime
        '
        Me.txtStartTime.AcceptsReturn = True
        Me.txtStartTime.BackColor = System.Drawing.SystemColors.Window
        Me.txtStartTime.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtStartTime.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtStartTime.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtStartTime.Location = New System.Drawing.Point(172, 48)
        Me.txtStartTime.MaxLength = 0
        Me.txtStartTime.Name = "txtStartTime"
        Me.txtStartTime.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtStartTime.Size = New System.Drawing.Size(58, 20)
        Me.txtStartTime.TabIndex = 29
        Me.txtStartTime.Text = "09:00 AM"
        '
        'chkShowCalendar
        '
        Me.chkShowCalendar.AutoSize = True
        Me.chkShowCalendar.BackColor = System.Drawing.Color.Transparent
        Me.chkShowCalendar.Checked = True
        Me.chkShowCalendar.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkShowCalendar.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkShowCalendar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkShowCalendar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkShowCalendar.Location = New System.Drawing.Point(327, 75)
        Me.chkShowCalendar.Name = "chkShowCalendar"
        Me.chkShowCalendar.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkShowCalendar.Size = New System.Drawing.Size(109, 17)
        Me.chkShowCalendar.TabIndex = 35
        Me.chkShowCalendar.Text = "Show in Calendar"
        Me.chkShowCalendar.UseVisualStyleBackColor = False
        '
        'chkShowTaskPad
        '
        Me.chkShowTaskPad.AutoSize = True
        Me.chkShowTaskPad.BackColor = System.Drawing.Color.Transparent
        Me.chkShowTaskPad.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkShowTaskPad.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkShowTaskPad.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkShowTaskPad.Location = New System.Drawing.Point(327, 97)
        Me.chkShowTaskPad.Name = "chkShowTaskPad"
        Me.chkShowTaskPad.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkShowTaskPad.Size = New System.Drawing.Size(113, 17)
        Me.chkShowTaskPad.TabIndex = 36
        Me.chkShowTaskPad.Text = "Show in Task Pad"
        Me.chkShowTaskPad.UseVisualStyleBackColor = False
        '
        '_SSTab2_TabPage3
        '
        Me._SSTab2_TabPage3.Controls.Add(Me.fraAPO)
        Me._SSTab2_TabPage3.Controls.Add(Me.txtADuration)
        Me._SSTab2_TabPage3.Controls.Add(Me.txtAParentID)
        Me._SSTab2_TabPage3.Controls.Add(Me.Label49)
        Me._SSTab2_TabPage3.Controls.Add(Me.txtAAssociateID)
        Me._SSTab2_TabPage3.Controls.Add(Me.txtADocumentID)
        Me._SSTab2_TabPage3.Controls.Add(Me.txtAContactID)
        Me._SSTab2_TabPage3.Controls.Add(Me.gbBrinozo)
        Me._SSTab2_TabPage3.Controls.Add(Me.cboAApprovedBy)
        Me._SSTab2_TabPage3.Controls.Add(Me.Label37)
        Me._SSTab2_TabPage3.Controls.Add(Me.Label35)
        Me._SSTab2_TabPage3.Controls.Add(Me.txtAProject)
        Me._SSTab2_TabPage3.Controls.Add(Me.Label34)
        Me._SSTab2_TabPage3.Controls.Add(Me.Label33)
        Me._SSTab2_TabPage3.Controls.Add(Me.Label32)
        Me._SSTab2_TabPage3.Controls.Add(Me.lblAContactID)
        Me._SSTab2_TabPage3.Controls.Add(Me.Label28)
        Me._SSTab2_TabPage3.Controls.Add(Me.Label27)
        Me._SSTab2_TabPage3.Controls.Add(Me.dtmAStartDate)
        Me._SSTab2_TabPage3.Controls.Add(Me.txtAStartTime)
        Me._SSTab2_TabPage3.Controls.Add(Me.cboAStatus)
        Me._SSTab2_TabPage3.Controls.Add(Me.Label26)
        Me._SSTab2_TabPage3.Controls.Add(Me.cboAActivityType)
        Me._SSTab2_TabPage3.Controls.Add(Me.Label25)
        Me._SSTab2_TabPage3.Controls.Add(Me.Label18)
        Me._SSTab2_TabPage3.Controls.Add(Me.cboAPriority)
        Me._SSTab2_TabPage3.Controls.Add(Me.Label24)
        Me._SSTab2_TabPage3.Controls.Add(Me.cboACompleted)
        Me._SSTab2_TabPage3.Controls.Add(Me.cboAAssignedTo)
        Me._SSTab2_TabPage3.Controls.Add(Me.Label16)
        Me._SSTab2_TabPage3.Location = New System.Drawing.Point(4, 22)
        Me._SSTab2_TabPage3.Name = "_SSTab2_TabPage3"
        Me._SSTab2_TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me._SSTab2_TabPage3.Size = New System.Drawing.Size(586, 377)
        Me._SSTab2_TabPage3.TabIndex = 3
        Me._SSTab2_TabPage3.Text = "Service Order / Activity Fields"
        Me._SSTab2_TabPage3.UseVisualStyleBackColor = True
        '
        'fraAPO
        '
        Me.fraAPO.Controls.Add(Me.Label70)
        Me.fraAPO.Controls.Add(Me.cboAPOClass)
        Me.fraAPO.Controls.Add(Me.cmdAContactFind)
        Me.fraAPO.Controls.Add(Me.lblNeedProjCode)
        Me.fraAPO.Controls.Add(Me.lblNeedAsngTo)
        Me.fraAPO.Controls.Add(Me.txtAPOVendorID)
        Me.fraAPO.Controls.Add(Me.chkPO)
        Me.fraAPO.Location = New System.Drawing.Point(12, 306)
        Me.fraAPO.Name = "fraAPO"
        Me.fraAPO.Size = New System.Drawing.Size(551, 67)
        Me.fraAPO.TabIndex = 109
        Me.fraAPO.TabStop = False
        Me.fraAPO.Text = "Create PO from Activities"
        '
        'Label70
        '
        Me.Label70.BackColor = System.Drawing.Color.Transparent
        Me.Label70.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label70.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label70.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label70.Location = New System.Drawing.Point(155, 44)
        Me.Label70.Name = "Label70"
        Me.Label70.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label70.Size = New System.Drawing.Size(81, 17)
        Me.Label70.TabIndex = 113
        Me.Label70.Text = "Class"
        Me.Label70.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cboAPOClass
        '
        Me.cboAPOClass.CheckedListSettings.CheckStateMember = ""
        Me.cboAPOClass.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.cboAPOClass.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Me.cboAPOClass.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.cboAPOClass.DisplayLayout.MaxColScrollRegions = 1
        Me.cboAPOClass.DisplayLayout.MaxRowScrollRegions = 1
        Me.cboAPOClass.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.cboAPOClass.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.cboAPOClass.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect
        Me.cboAPOClass.DisplayLayout.Override.CellPadding = 0
        Me.cboAPOClass.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.cboAPOClass.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Me.cboAPOClass.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Me.cboAPOClass.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.cboAPOClass.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.cboAPOClass.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.cboAPOClass.DropDownStyle = Infragistics.Win.UltraWinGrid.UltraComboStyle.DropDownList
        Me.cboAPOClass.Location = New System.Drawing.Point(241, 39)
        Me.cboAPOClass.Name = "cboAPOClass"
        Me.cboAPOClass.Size = New System.Drawing.Size(161, 22)
        Me.cboAPOClass.TabIndex = 112
        '
        'cmdAContactFind
        '
        Me.cmdAContactFind.Image = CType(resources.GetObject("cmdAContactFind.Image"), System.Drawing.Image)
        Me.cmdAContactFind.Location = New System.Drawing.Point(420, 11)
        Me.cmdAContactFind.Name = "cmdAContactFind"
        Me.cmdAContactFind.Size = New System.Drawing.Size(27, 22)
        Me.cmdAContactFind.TabIndex = 111
        Me.cmdAContactFind.TabStop = False
        Me.cmdAContactFind.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdAContactFind.Visible = False
        '
        'lblNeedProjCode
        '
        Me.lblNeedProjCode.BackColor = System.Drawing.Color.Transparent
        Me.lblNeedProjCode.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblNeedProjCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNeedProjCode.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblNeedProjCode.Location = New System.Drawing.Point(408, 22)
        Me.lblNeedProjCode.Name = "lblNeedProjCode"
        Me.lblNeedProjCode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblNeedProjCode.Size = New System.Drawing.Size(138, 17)
        Me.lblNeedProjCode.TabIndex = 110
        Me.lblNeedProjCode.Text = "* Must set Project Code *"
        Me.lblNeedProjCode.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.lblNeedProjCode.Visible = False
        '
        'lblNeedAsngTo
        '
        Me.lblNeedAsngTo.BackColor = System.Drawing.Color.Transparent
        Me.lblNeedAsngTo.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblNeedAsngTo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNeedAsngTo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblNeedAsngTo.Location = New System.Drawing.Point(407, 8)
        Me.lblNeedAsngTo.Name = "lblNeedAsngTo"
        Me.lblNeedAsngTo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblNeedAsngTo.Size = New System.Drawing.Size(138, 17)
        Me.lblNeedAsngTo.TabIndex = 109
        Me.lblNeedAsngTo.Text = "* Must set Assigned To *"
        Me.lblNeedAsngTo.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.lblNeedAsngTo.Visible = False
        '
        'txtAPOVendorID
        '
        Me.txtAPOVendorID.Location = New System.Drawing.Point(340, 13)
        Me.txtAPOVendorID.Name = "txtAPOVendorID"
        Me.txtAPOVendorID.Size = New System.Drawing.Size(62, 20)
        Me.txtAPOVendorID.TabIndex = 108
        '
        'chkPO
        '
        Me.chkPO.AutoSize = True
        Me.chkPO.Location = New System.Drawing.Point(20, 16)
        Me.chkPO.Name = "chkPO"
        Me.chkPO.Size = New System.Drawing.Size(306, 17)
        Me.chkPO.TabIndex = 0
        Me.chkPO.Text = "Create one PO from all the activities.  Make it for vendor ID:"
        Me.chkPO.UseVisualStyleBackColor = True
        '
        'txtADuration
        '
        Me.txtADuration.Location = New System.Drawing.Point(89, 141)
        Me.txtADuration.Name = "txtADuration"
        Me.txtADuration.Size = New System.Drawing.Size(27, 20)
        Me.txtADuration.TabIndex = 108
        '
        'txtAParentID
        '
        Me.txtAParentID.Location = New System.Drawing.Point(205, 193)
        Me.txtAParentID.Name = "txtAParentID"
        Me.txtAParentID.Size = New System.Drawing.Size(45, 20)
        Me.txtAParentID.TabIndex = 107
        '
        'Label49
        '
        Me.Label49.BackColor = System.Drawing.Color.Transparent
        Me.Label49.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label49.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label49.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label49.Location = New System.Drawing.Point(122, 195)
        Me.Label49.Name = "Label49"
        Me.Label49.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label49.Size = New System.Drawing.Size(84, 17)
        Me.Label49.TabIndex = 106
        Me.Label49.Text = "Parent Activity:"
        Me.Label49.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtAAssociateID
        '
        Me.txtAAssociateID.Location = New System.Drawing.Point(205, 167)
        Me.txtAAssociateID.Name = "txtAAssociateID"
        Me.txtAAssociateID.Size = New System.Drawing.Size(45, 20)
        Me.txtAAssociateID.TabIndex = 105
        '
        'txtADocumentID
        '
        Me.txtADocumentID.Location = New System.Drawing.Point(89, 192)
        Me.txtADocumentID.Name = "txtADocumentID"
        Me.txtADocumentID.Size = New System.Drawing.Size(39, 20)
        Me.txtADocumentID.TabIndex = 104
        '
        'txtAContactID
        '
        Me.txtAContactID.Location = New System.Drawing.Point(89, 166)
        Me.txtAContactID.Name = "txtAContactID"
        Me.txtAContactID.Size = New System.Drawing.Size(39, 20)
        Me.txtAContactID.TabIndex = 103
        '
        'gbBrinozo
        '
        Me.gbBrinozo.Controls.Add(Me.TabControl1)
        Me.gbBrinozo.Location = New System.Drawing.Point(260, 0)
        Me.gbBrinozo.Name = "gbBrinozo"
        Me.gbBrinozo.Size = New System.Drawing.Size(322, 310)
        Me.gbBrinozo.TabIndex = 86
        Me.gbBrinozo.TabStop = False
        Me.gbBrinozo.Text = "Custom Controls"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.tbpACust1)
        Me.TabControl1.Controls.Add(Me.tbpACust2)
        Me.TabControl1.Location = New System.Drawing.Point(3, 17)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(314, 287)
        Me.TabControl1.TabIndex = 53
        '
        'tbpACust1
        '
        Me.tbpACust1.Controls.Add(Me.cboAIPStatus)
        Me.tbpACust1.Controls.Add(Me.Label45)
        Me.tbpACust1.Controls.Add(Me.Label30)
        Me.tbpACust1.Controls.Add(Me.txtAProprietorID)
        Me.tbpACust1.Controls.Add(Me.txtAVendorID)
        Me.tbpACust1.Controls.Add(Me.chkATrigger)
        Me.tbpACust1.Controls.Add(Me.Label48)
        Me.tbpACust1.Controls.Add(Me.txtAStage)
        Me.tbpACust1.Controls.Add(Me.Label46)
        Me.tbpACust1.Controls.Add(Me.txtASpecifications)
        Me.tbpACust1.Controls.Add(Me.Label47)
        Me.tbpACust1.Controls.Add(Me.txtANotes)
        Me.tbpACust1.Controls.Add(Me.lblNotes)
        Me.tbpACust1.Controls.Add(Me.txtARemarks)
        Me.tbpACust1.Controls.Add(Me.Label44)
        Me.tbpACust1.Controls.Add(Me.txtANextSteps)
        Me.tbpACust1.Controls.Add(Me.Label43)
        Me.tbpACust1.Controls.Add(Me.dtmAExpirationDate)
        Me.tbpACust1.Controls.Add(Me.dtmADueDate)
        Me.tbpACust1.Controls.Add(Me.Label42)
        Me.tbpACust1.Controls.Add(Me.dtmACompletedDate)
        Me.tbpACust1.Controls.Add(Me.Label41)
        Me.tbpACust1.Controls.Add(Me.dtmARequestDate)
        Me.tbpACust1.Controls.Add(Me.Label40)
        Me.tbpACust1.Controls.Add(Me.Label38)
        Me.tbpACust1.Controls.Add(Me.Label39)
        Me.tbpACust1.Location = New System.Drawing.Point(4, 22)
        Me.tbpACust1.Name = "tbpACust1"
        Me.tbpACust1.Padding = New System.Windows.Forms.Padding(3)
        Me.tbpACust1.Size = New System.Drawing.Size(306, 261)
        Me.tbpACust1.TabIndex = 0
        Me.tbpACust1.Text = "Set 1"
        Me.tbpACust1.UseVisualStyleBackColor = True
        '
        'cboAIPStatus
        '
        Me.cboAIPStatus.CheckedListSettings.CheckStateMember = ""
        Me.cboAIPStatus.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.cboAIPStatus.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Me.cboAIPStatus.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.cboAIPStatus.DisplayLayout.MaxColScrollRegions = 1
        Me.cboAIPStatus.DisplayLayout.MaxRowScrollRegions = 1
        Me.cboAIPStatus.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.cboAIPStatus.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.cboAIPStatus.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect
        Me.cboAIPStatus.DisplayLayout.Override.CellPadding = 0
        Me.cboAIPStatus.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.cboAIPStatus.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Me.cboAIPStatus.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Me.cboAIPStatus.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.cboAIPStatus.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.cboAIPStatus.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.cboAIPStatus.DropDownStyle = Infragistics.Win.UltraWinGrid.UltraComboStyle.DropDownList
        Me.cboAIPStatus.Location = New System.Drawing.Point(82, 32)
        Me.cboAIPStatus.Name = "cboAIPStatus"
        Me.cboAIPStatus.Size = New System.Drawing.Size(84, 22)
        Me.cboAIPStatus.TabIndex = 135
        '
        'Label45
        '
        Me.Label45.BackColor = System.Drawing.Color.Transparent
        Me.Label45.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label45.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label45.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label45.Location = New System.Drawing.Point(169, 90)
        Me.Label45.Name = "Label45"
        Me.Label45.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label45.Size = New System.Drawing.Size(43, 17)
        Me.Label45.TabIndex = 134
        Me.Label45.Text = "Expiry"
        Me.Label45.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label30
        '
        Me.Label30.BackColor = System.Drawing.Color.Transparent
        Me.Label30.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label30.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label30.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label30.Location = New System.Drawing.Point(166, 64)
        Me.Label30.Name = "Label30"
        Me.Label30.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label30.Size = New System.Drawing.Size(46, 17)
        Me.Label30.TabIndex = 133
        Me.Label30.Text = "Due By"
        Me.Label30.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtAProprietorID
        '
        Me.txtAProprietorID.Location = New System.Drawing.Point(242, 7)
        Me.txtAProprietorID.Name = "txtAProprietorID"
        Me.txtAProprietorID.Size = New System.Drawing.Size(55, 20)
        Me.txtAProprietorID.TabIndex = 132
        '
        'txtAVendorID
        '
        Me.txtAVendorID.Location = New System.Drawing.Point(82, 7)
        Me.txtAVendorID.Name = "txtAVendorID"
        Me.txtAVendorID.Size = New System.Drawing.Size(84, 20)
        Me.txtAVendorID.TabIndex = 131
        '
        'chkATrigger
        '
        Me.chkATrigger.AutoSize = True
        Me.chkATrigger.Location = New System.Drawing.Point(178, 38)
        Me.chkATrigger.Name = "chkATrigger"
        Me.chkATrigger.Size = New System.Drawing.Size(15, 14)
        Me.chkATrigger.TabIndex = 130
        Me.chkATrigger.UseVisualStyleBackColor = True
        '
        'Label48
        '
        Me.Label48.BackColor = System.Drawing.Color.Transparent
        Me.Label48.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label48.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label48.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label48.Location = New System.Drawing.Point(191, 37)
        Me.Label48.Name = "Label48"
        Me.Label48.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label48.Size = New System.Drawing.Size(113, 17)
        Me.Label48.TabIndex = 129
        Me.Label48.Text = "Trigger SO Process"
        Me.Label48.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtAStage
        '
        Me.txtAStage.Location = New System.Drawing.Point(80, 122)
        Me.txtAStage.Name = "txtAStage"
        Me.txtAStage.Size = New System.Drawing.Size(217, 20)
        Me.txtAStage.TabIndex = 127
        '
        'Label46
        '
        Me.Label46.BackColor = System.Drawing.Color.Transparent
        Me.Label46.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label46.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label46.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label46.Location = New System.Drawing.Point(1, 122)
        Me.Label46.Name = "Label46"
        Me.Label46.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label46.Size = New System.Drawing.Size(77, 17)
        Me.Label46.TabIndex = 128
        Me.Label46.Text = "Stage:"
        Me.Label46.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtASpecifications
        '
        Me.txtASpecifications.Location = New System.Drawing.Point(80, 230)
        Me.txtASpecifications.Name = "txtASpecifications"
        Me.txtASpecifications.Size = New System.Drawing.Size(219, 20)
        Me.txtASpecifications.TabIndex = 125
        '
        'Label47
        '
        Me.Label47.BackColor = System.Drawing.Color.Transparent
        Me.Label47.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label47.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label47.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label47.Location = New System.Drawing.Point(1, 230)
        Me.Label47.Name = "Label47"
        Me.Label47.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label47.Size = New System.Drawing.Size(77, 17)
        Me.Label47.TabIndex = 126
        Me.Label47.Text = "Specifications:"
        Me.Label47.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtANotes
        '
        Me.txtANotes.Location = New System.Drawing.Point(80, 204)
        Me.txtANotes.Name = "txtANotes"
        Me.txtANotes.Size = New System.Drawing.Size(219, 20)
        Me.txtANotes.TabIndex = 123
        '
        'lblNotes
        '
        Me.lblNotes.BackColor = System.Drawing.Color.Transparent
        Me.lblNotes.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblNotes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNotes.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblNotes.Location = New System.Drawing.Point(1, 204)
        Me.lblNotes.Name = "lblNotes"
        Me.lblNotes.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblNotes.Size = New System.Drawing.Size(77, 17)
        Me.lblNotes.TabIndex = 124
        Me.lblNotes.Text = "Notes:"
        Me.lblNotes.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtARemarks
        '
        Me.txtARemarks.Location = New System.Drawing.Point(80, 178)
        Me.txtARemarks.Name = "txtARemarks"
        Me.txtARemarks.Size = New System.Drawing.Size(219, 20)
        Me.txtARemarks.TabIndex = 121
        '
        'Label44
        '
        Me.Label44.BackColor = System.Drawing.Color.Transparent
        Me.Label44.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label44.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label44.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label44.Location = New System.Drawing.Point(1, 178)
        Me.Label44.Name = "Label44"
        Me.Label44.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label44.Size = New System.Drawing.Size(77, 17)
        Me.Label44.TabIndex = 122
        Me.Label44.Text = "Remarks:"
        Me.Label44.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtANextSteps
        '
        Me.txtANextSteps.Location = New System.Drawing.Point(80, 152)
        Me.txtANextSteps.Name = "txtANextSteps"
        Me.txtANextSteps.Size = New System.Drawing.Size(219, 20)
        Me.txtANextSteps.TabIndex = 119
        '
        'Label43
        '
        Me.Label43.BackColor = System.Drawing.Color.Transparent
        Me.Label43.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label43.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label43.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label43.Location = New System.Drawing.Point(1, 152)
        Me.Label43.Name = "Label43"
        Me.Label43.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label43.Size = New System.Drawing.Size(77, 17)
        Me.Label43.TabIndex = 120
        Me.Label43.Text = "Next Steps:"
        Me.Label43.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'dtmAExpirationDate
        '
        Me.dtmAExpirationDate.HourFormat = VBP_Controls.ctlDateBox.HourFormatType.Format24Hour
        Me.dtmAExpirationDate.Location = New System.Drawing.Point(215, 88)
        Me.dtmAExpirationDate.MinuteChange = 0
        Me.dtmAExpirationDate.MouseIcon = System.Windows.Forms.Cursors.IBeam
        Me.dtmAExpirationDate.Name = "dtmAExpirationDate"
        Me.dtmAExpirationDate.SelLength = 0
        Me.dtmAExpirationDate.SelStart = 0
        Me.dtmAExpirationDate.SelText = ""
        Me.dtmAExpirationDate.ShowCentury = True
        Me.dtmAExpirationDate.ShowDateDrop = True
        Me.dtmAExpirationDate.ShowSpinner = True
        Me.dtmAExpirationDate.ShowTime = False
        Me.dtmAExpirationDate.Size = New System.Drawing.Size(84, 20)
        Me.dtmAExpirationDate.TabIndex = 118
        Me.dtmAExpirationDate.ToolTip = ""
        Me.dtmAExpirationDate.UseAMPM = False
        Me.dtmAExpirationDate.Value = New Date(0)
        '
        'dtmADueDate
        '
        Me.dtmADueDate.HourFormat = VBP_Controls.ctlDateBox.HourFormatType.Format24Hour
        Me.dtmADueDate.Location = New System.Drawing.Point(215, 63)
        Me.dtmADueDate.MinuteChange = 0
        Me.dtmADueDate.MouseIcon = System.Windows.Forms.Cursors.IBeam
        Me.dtmADueDate.Name = "dtmADueDate"
        Me.dtmADueDate.SelLength = 0
        Me.dtmADueDate.SelStart = 0
        Me.dtmADueDate.SelText = ""
        Me.dtmADueDate.ShowCentury = True
        Me.dtmADueDate.ShowDateDrop = True
        Me.dtmADueDate.ShowSpinner = True
        Me.dtmADueDate.ShowTime = False
        Me.dtmADueDate.Size = New System.Drawing.Size(84, 20)
        Me.dtmADueDate.TabIndex = 117
        Me.dtmADueDate.ToolTip = ""
        Me.dtmADueDate.UseAMPM = False
        Me.dtmADueDate.Value = New Date(0)
        '
        'Label42
        '
        Me.Label42.BackColor = System.Drawing.Color.Transparent
        Me.Label42.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label42.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label42.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label42.Location = New System.Drawing.Point(17, 92)
        Me.Label42.Name = "Label42"
        Me.Label42.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label42.Size = New System.Drawing.Size(63, 17)
        Me.Label42.TabIndex = 116
        Me.Label42.Text = "Completed:"
        Me.Label42.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'dtmACompletedDate
        '
        Me.dtmACompletedDate.HourFormat = VBP_Controls.ctlDateBox.HourFormatType.Format24Hour
        Me.dtmACompletedDate.Location = New System.Drawing.Point(82, 89)
        Me.dtmACompletedDate.MinuteChange = 0
        Me.dtmACompletedDate.MouseIcon = System.Windows.Forms.Cursors.IBeam
        Me.dtmACompletedDate.Name = "dtmACompletedDate"
        Me.dtmACompletedDate.SelLength = 0
        Me.dtmACompletedDate.SelStart = 0
        Me.dtmACompletedDate.SelText = ""
        Me.dtmACompletedDate.ShowCentury = True
        Me.dtmACompletedDate.ShowDateDrop = True
        Me.dtmACompletedDate.ShowSpinner = True
        Me.dtmACompletedDate.ShowTime = False
        Me.dtmACompletedDate.Size = New System.Drawing.Size(84, 20)
        Me.dtmACompletedDate.TabIndex = 115
        Me.dtmACompletedDate.ToolTip = ""
        Me.dtmACompletedDate.UseAMPM = False
        Me.dtmACompletedDate.Value = New Date(0)
        '
        'Label41
        '
        Me.Label41.BackColor = System.Drawing.Color.Transparent
        Me.Label41.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label41.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label41.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label41.Location = New System.Drawing.Point(9, 66)
        Me.Label41.Name = "Label41"
        Me.Label41.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label41.Size = New System.Drawing.Size(71, 17)
        Me.Label41.TabIndex = 114
        Me.Label41.Text = "Requested:"
        Me.Label41.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'dtmARequestDate
        '
        Me.dtmARequestDate.HourFormat = VBP_Controls.ctlDateBox.HourFormatType.Format24Hour
        Me.dtmARequestDate.Location = New System.Drawing.Point(82, 63)
        Me.dtmARequestDate.MinuteChange = 0
        Me.dtmARequestDate.MouseIcon = System.Windows.Forms.Cursors.IBeam
        Me.dtmARequestDate.Name = "dtmARequestDate"
        Me.dtmARequestDate.SelLength = 0
        Me.dtmARequestDate.SelStart = 0
        Me.dtmARequestDate.SelText = ""
        Me.dtmARequestDate.ShowCentury = True
        Me.dtmARequestDate.ShowDateDrop = True
        Me.dtmARequestDate.ShowSpinner = True
        Me.dtmARequestDate.ShowTime = False
        Me.dtmARequestDate.Size = New System.Drawing.Size(84, 20)
        Me.dtmARequestDate.TabIndex = 113
        Me.dtmARequestDate.ToolTip = ""
        Me.dtmARequestDate.UseAMPM = False
        Me.dtmARequestDate.Value = New Date(0)
        '
        'Label40
        '
        Me.Label40.BackColor = System.Drawing.Color.Transparent
        Me.Label40.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label40.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label40.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label40.Location = New System.Drawing.Point(10, 36)
        Me.Label40.Name = "Label40"
        Me.Label40.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label40.Size = New System.Drawing.Size(70, 17)
        Me.Label40.TabIndex = 112
        Me.Label40.Text = "IP Status:"
        Me.Label40.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label38
        '
        Me.Label38.BackColor = System.Drawing.Color.Transparent
        Me.Label38.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label38.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label38.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label38.Location = New System.Drawing.Point(168, 10)
        Me.Label38.Name = "Label38"
        Me.Label38.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label38.Size = New System.Drawing.Size(76, 17)
        Me.Label38.TabIndex = 111
        Me.Label38.Text = "Proprietor  ID:"
        Me.Label38.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label39
        '
        Me.Label39.BackColor = System.Drawing.Color.Transparent
        Me.Label39.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label39.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label39.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label39.Location = New System.Drawing.Point(12, 11)
        Me.Label39.Name = "Label39"
        Me.Label39.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label39.Size = New System.Drawing.Size(68, 17)
        Me.Label39.TabIndex = 110
        Me.Label39.Text = "Vendor ID:"
        Me.Label39.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'tbpACust2
        '
        Me.tbpACust2.Controls.Add(Me.txtANotifyOfService)
        Me.tbpACust2.Controls.Add(Me.Label69)
        Me.tbpACust2.Controls.Add(Me.txtAPropAssocID)
        Me.tbpACust2.Controls.Add(Me.Label68)
        Me.tbpACust2.Controls.Add(Me.cboACountry)
        Me.tbpACust2.Controls.Add(Me.cboAPrivate)
        Me.tbpACust2.Controls.Add(Me.Label67)
        Me.tbpACust2.Controls.Add(Me.cboAIPType)
        Me.tbpACust2.Controls.Add(Me.cboATakenBy)
        Me.tbpACust2.Controls.Add(Me.Label66)
        Me.tbpACust2.Controls.Add(Me.cboATerritory)
        Me.tbpACust2.Controls.Add(Me.Label64)
        Me.tbpACust2.Controls.Add(Me.cboASalesRep)
        Me.tbpACust2.Controls.Add(Me.Label62)
        Me.tbpACust2.Controls.Add(Me.Label65)
        Me.tbpACust2.Controls.Add(Me.txtAAddlInfo)
        Me.tbpACust2.Controls.Add(Me.Label51)
        Me.tbpACust2.Controls.Add(Me.Label54)
        Me.tbpACust2.Controls.Add(Me.txtAClassification)
        Me.tbpACust2.Controls.Add(Me.Label55)
        Me.tbpACust2.Controls.Add(Me.txtARegistry)
        Me.tbpACust2.Controls.Add(Me.Label57)
        Me.tbpACust2.Controls.Add(Me.txtATitle)
        Me.tbpACust2.Controls.Add(Me.Label61)
        Me.tbpACust2.Location = New System.Drawing.Point(4, 22)
        Me.tbpACust2.Name = "tbpACust2"
        Me.tbpACust2.Padding = New System.Windows.Forms.Padding(3)
        Me.tbpACust2.Size = New System.Drawing.Size(306, 261)
        Me.tbpACust2.TabIndex = 1
        Me.tbpACust2.Text = "Set 2"
        Me.tbpACust2.UseVisualStyleBackColor = True
        '
        'txtANotifyOfService
        '
        Me.txtANotifyOfService.Location = New System.Drawing.Point(80, 235)
        Me.txtANotifyOfService.Name = "txtANotifyOfService"
        Me.txtANotifyOfService.Size = New System.Drawing.Size(219, 20)
        Me.txtANotifyOfService.TabIndex = 161
        '
        'Label69
        '
        Me.Label69.BackColor = System.Drawing.Color.Transparent
        Me.Label69.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label69.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label69.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label69.Location = New System.Drawing.Point(0, 237)
        Me.Label69.Name = "Label69"
        Me.Label69.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label69.Size = New System.Drawing.Size(77, 17)
        Me.Label69.TabIndex = 162
        Me.Label69.Text = "notify of servc:"
        Me.Label69.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtAPropAssocID
        '
        Me.txtAPropAssocID.Location = New System.Drawing.Point(252, 54)
        Me.txtAPropAssocID.Name = "txtAPropAssocID"
        Me.txtAPropAssocID.Size = New System.Drawing.Size(47, 20)
        Me.txtAPropAssocID.TabIndex = 159
        '
        'Label68
        '
        Me.Label68.BackColor = System.Drawing.Color.Transparent
        Me.Label68.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label68.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label68.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label68.Location = New System.Drawing.Point(125, 55)
        Me.Label68.Name = "Label68"
        Me.Label68.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label68.Size = New System.Drawing.Size(122, 17)
        Me.Label68.TabIndex = 160
        Me.Label68.Text = "Proprietor Associate ID:"
        Me.Label68.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cboACountry
        '
        Me.cboACountry.CheckedListSettings.CheckStateMember = ""
        Me.cboACountry.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.cboACountry.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Me.cboACountry.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.cboACountry.DisplayLayout.MaxColScrollRegions = 1
        Me.cboACountry.DisplayLayout.MaxRowScrollRegions = 1
        Me.cboACountry.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.cboACountry.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.cboACountry.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect
        Me.cboACountry.DisplayLayout.Override.CellPadding = 0
        Me.cboACountry.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.cboACountry.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Me.cboACountry.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Me.cboACountry.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.cboACountry.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.cboACountry.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.cboACountry.DropDownStyle = Infragistics.Win.UltraWinGrid.UltraComboStyle.DropDownList
        Me.cboACountry.Location = New System.Drawing.Point(80, 130)
        Me.cboACountry.Name = "cboACountry"
        Me.cboACountry.Size = New System.Drawing.Size(130, 22)
        Me.cboACountry.TabIndex = 158
        '
        'cboAPrivate
        '
        Me.cboAPrivate.CheckedListSettings.CheckStateMember = ""
        Me.cboAPrivate.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.cboAPrivate.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Me.cboAPrivate.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.cboAPrivate.DisplayLayout.MaxColScrollRegions = 1
        Me.cboAPrivate.DisplayLayout.MaxRowScrollRegions = 1
        Me.cboAPrivate.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.cboAPrivate.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.cboAPrivate.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect
        Me.cboAPrivate.DisplayLayout.Override.CellPadding = 0
        Me.cboAPrivate.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.cboAPrivate.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Me.cboAPrivate.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Me.cboAPrivate.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.cboAPrivate.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.cboAPrivate.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.cboAPrivate.DropDownStyle = Infragistics.Win.UltraWinGrid.UltraComboStyle.DropDownList
        Me.cboAPrivate.LimitToList = True
        Me.cboAPrivate.Location = New System.Drawing.Point(255, 100)
        Me.cboAPrivate.Name = "cboAPrivate"
        Me.cboAPrivate.Size = New System.Drawing.Size(44, 22)
        Me.cboAPrivate.TabIndex = 110
        '
        'Label67
        '
        Me.Label67.BackColor = System.Drawing.Color.Transparent
        Me.Label67.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label67.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label67.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label67.Location = New System.Drawing.Point(210, 102)
        Me.Label67.Name = "Label67"
        Me.Label67.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label67.Size = New System.Drawing.Size(43, 17)
        Me.Label67.TabIndex = 157
        Me.Label67.Text = "Private:"
        Me.Label67.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cboAIPType
        '
        Me.cboAIPType.CheckedListSettings.CheckStateMember = ""
        Me.cboAIPType.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.cboAIPType.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Me.cboAIPType.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.cboAIPType.DisplayLayout.MaxColScrollRegions = 1
        Me.cboAIPType.DisplayLayout.MaxRowScrollRegions = 1
        Me.cboAIPType.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.cboAIPType.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.cboAIPType.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect
        Me.cboAIPType.DisplayLayout.Override.CellPadding = 0
        Me.cboAIPType.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.cboAIPType.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Me.cboAIPType.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Me.cboAIPType.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.cboAIPType.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.cboAIPType.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.cboAIPType.DropDownStyle = Infragistics.Win.UltraWinGrid.UltraComboStyle.DropDownList
        Me.cboAIPType.Location = New System.Drawing.Point(80, 104)
        Me.cboAIPType.Name = "cboAIPType"
        Me.cboAIPType.Size = New System.Drawing.Size(130, 22)
        Me.cboAIPType.TabIndex = 156
        '
        'cboATakenBy
        '
        Me.cboATakenBy.CheckedListSettings.CheckStateMember = ""
        Me.cboATakenBy.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.cboATakenBy.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Me.cboATakenBy.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.cboATakenBy.DisplayLayout.MaxColScrollRegions = 1
        Me.cboATakenBy.DisplayLayout.MaxRowScrollRegions = 1
        Me.cboATakenBy.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.cboATakenBy.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.cboATakenBy.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect
        Me.cboATakenBy.DisplayLayout.Override.CellPadding = 0
        Me.cboATakenBy.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.cboATakenBy.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Me.cboATakenBy.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Me.cboATakenBy.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.cboATakenBy.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.cboATakenBy.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.cboATakenBy.DropDownStyle = Infragistics.Win.UltraWinGrid.UltraComboStyle.DropDownList
        Me.cboATakenBy.Location = New System.Drawing.Point(80, 210)
        Me.cboATakenBy.Name = "cboATakenBy"
        Me.cboATakenBy.Size = New System.Drawing.Size(130, 22)
        Me.cboATakenBy.TabIndex = 154
        '
        'Label66
        '
        Me.Label66.BackColor = System.Drawing.Color.Transparent
        Me.Label66.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label66.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label66.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label66.Location = New System.Drawing.Point(15, 216)
        Me.Label66.Name = "Label66"
        Me.Label66.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label66.Size = New System.Drawing.Size(62, 17)
        Me.Label66.TabIndex = 155
        Me.Label66.Text = "Taken By:"
        Me.Label66.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cboATerritory
        '
        Me.cboATerritory.CheckedListSettings.CheckStateMember = ""
        Me.cboATerritory.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.cboATerritory.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Me.cboATerritory.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.cboATerritory.DisplayLayout.MaxColScrollRegions = 1
        Me.cboATerritory.DisplayLayout.MaxRowScrollRegions = 1
        Me.cboATerritory.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.cboATerritory.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.cboATerritory.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect
        Me.cboATerritory.DisplayLayout.Override.CellPadding = 0
        Me.cboATerritory.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.cboATerritory.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Me.cboATerritory.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Me.cboATerritory.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.cboATerritory.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.cboATerritory.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.cboATerritory.DropDownStyle = Infragistics.Win.UltraWinGrid.UltraComboStyle.DropDownList
        Me.cboATerritory.Location = New System.Drawing.Point(80, 183)
        Me.cboATerritory.Name = "cboATerritory"
        Me.cboATerritory.Size = New System.Drawing.Size(130, 22)
        Me.cboATerritory.TabIndex = 152
        '
        'Label64
        '
        Me.Label64.BackColor = System.Drawing.Color.Transparent
        Me.Label64.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label64.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label64.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label64.Location = New System.Drawing.Point(15, 188)
        Me.Label64.Name = "Label64"
        Me.Label64.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label64.Size = New System.Drawing.Size(62, 17)
        Me.Label64.TabIndex = 153
        Me.Label64.Text = "Territory:"
        Me.Label64.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cboASalesRep
        '
        Me.cboASalesRep.CheckedListSettings.CheckStateMember = ""
        Me.cboASalesRep.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.cboASalesRep.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Me.cboASalesRep.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.cboASalesRep.DisplayLayout.MaxColScrollRegions = 1
        Me.cboASalesRep.DisplayLayout.MaxRowScrollRegions = 1
        Me.cboASalesRep.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.cboASalesRep.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.cboASalesRep.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect
        Me.cboASalesRep.DisplayLayout.Override.CellPadding = 0
        Me.cboASalesRep.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.cboASalesRep.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Me.cboASalesRep.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Me.cboASalesRep.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.cboASalesRep.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.cboASalesRep.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.cboASalesRep.DropDownStyle = Infragistics.Win.UltraWinGrid.UltraComboStyle.DropDownList
        Me.cboASalesRep.Location = New System.Drawing.Point(80, 156)
        Me.cboASalesRep.Name = "cboASalesRep"
        Me.cboASalesRep.Size = New System.Drawing.Size(130, 22)
        Me.cboASalesRep.TabIndex = 150
        '
        'Label62
        '
        Me.Label62.BackColor = System.Drawing.Color.Transparent
        Me.Label62.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label62.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label62.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label62.Location = New System.Drawing.Point(15, 160)
        Me.Label62.Name = "Label62"
        Me.Label62.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label62.Size = New System.Drawing.Size(62, 17)
        Me.Label62.TabIndex = 151
        Me.Label62.Text = "Sales Rep:"
        Me.Label62.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label65
        '
        Me.Label65.BackColor = System.Drawing.Color.Transparent
        Me.Label65.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label65.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label65.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label65.Location = New System.Drawing.Point(0, 132)
        Me.Label65.Name = "Label65"
        Me.Label65.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label65.Size = New System.Drawing.Size(77, 17)
        Me.Label65.TabIndex = 140
        Me.Label65.Text = "Country:"
        Me.Label65.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtAAddlInfo
        '
        Me.txtAAddlInfo.Location = New System.Drawing.Point(80, 4)
        Me.txtAAddlInfo.Name = "txtAAddlInfo"
        Me.txtAAddlInfo.Size = New System.Drawing.Size(219, 20)
        Me.txtAAddlInfo.TabIndex = 137
        '
        'Label51
        '
        Me.Label51.BackColor = System.Drawing.Color.Transparent
        Me.Label51.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label51.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label51.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label51.Location = New System.Drawing.Point(0, 6)
        Me.Label51.Name = "Label51"
        Me.Label51.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label51.Size = New System.Drawing.Size(77, 17)
        Me.Label51.TabIndex = 138
        Me.Label51.Text = "Add'l Info:"
        Me.Label51.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label54
        '
        Me.Label54.BackColor = System.Drawing.Color.Transparent
        Me.Label54.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label54.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label54.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label54.Location = New System.Drawing.Point(0, 107)
        Me.Label54.Name = "Label54"
        Me.Label54.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label54.Size = New System.Drawing.Size(77, 17)
        Me.Label54.TabIndex = 136
        Me.Label54.Text = "IP Type:"
        Me.Label54.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtAClassification
        '
        Me.txtAClassification.Location = New System.Drawing.Point(80, 79)
        Me.txtAClassification.Name = "txtAClassification"
        Me.txtAClassification.Size = New System.Drawing.Size(219, 20)
        Me.txtAClassification.TabIndex = 133
        '
        'Label55
        '
        Me.Label55.BackColor = System.Drawing.Color.Transparent
        Me.Label55.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label55.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label55.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label55.Location = New System.Drawing.Point(0, 78)
        Me.Label55.Name = "Label55"
        Me.Label55.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label55.Size = New System.Drawing.Size(77, 17)
        Me.Label55.TabIndex = 134
        Me.Label55.Text = "Classification:"
        Me.Label55.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtARegistry
        '
        Me.txtARegistry.Location = New System.Drawing.Point(80, 54)
        Me.txtARegistry.Name = "txtARegistry"
        Me.txtARegistry.Size = New System.Drawing.Size(46, 20)
        Me.txtARegistry.TabIndex = 131
        '
        'Label57
        '
        Me.Label57.BackColor = System.Drawing.Color.Transparent
        Me.Label57.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label57.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label57.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label57.Location = New System.Drawing.Point(0, 55)
        Me.Label57.Name = "Label57"
        Me.Label57.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label57.Size = New System.Drawing.Size(77, 17)
        Me.Label57.TabIndex = 132
        Me.Label57.Text = "Registry ID:"
        Me.Label57.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtATitle
        '
        Me.txtATitle.Location = New System.Drawing.Point(80, 30)
        Me.txtATitle.Name = "txtATitle"
        Me.txtATitle.Size = New System.Drawing.Size(219, 20)
        Me.txtATitle.TabIndex = 129
        '
        'Label61
        '
        Me.Label61.BackColor = System.Drawing.Color.Transparent
        Me.Label61.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label61.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label61.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label61.Location = New System.Drawing.Point(0, 32)
        Me.Label61.Name = "Label61"
        Me.Label61.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label61.Size = New System.Drawing.Size(77, 17)
        Me.Label61.TabIndex = 130
        Me.Label61.Text = "Title:"
        Me.Label61.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cboAApprovedBy
        '
        Me.cboAApprovedBy.CheckedListSettings.CheckStateMember = ""
        Me.cboAApprovedBy.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.cboAApprovedBy.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Me.cboAApprovedBy.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.cboAApprovedBy.DisplayLayout.MaxColScrollRegions = 1
        Me.cboAApprovedBy.DisplayLayout.MaxRowScrollRegions = 1
        Me.cboAApprovedBy.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.cboAApprovedBy.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.cboAApprovedBy.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect
        Me.cboAApprovedBy.DisplayLayout.Override.CellPadding = 0
        Me.cboAApprovedBy.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.cboAApprovedBy.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Me.cboAApprovedBy.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Me.cboAApprovedBy.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.cboAApprovedBy.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.cboAApprovedBy.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.cboAApprovedBy.DropDownStyle = Infragistics.Win.UltraWinGrid.UltraComboStyle.DropDownList
        Me.cboAApprovedBy.Location = New System.Drawing.Point(89, 244)
        Me.cboAApprovedBy.Name = "cboAApprovedBy"
        Me.cboAApprovedBy.Size = New System.Drawing.Size(161, 22)
        Me.cboAApprovedBy.TabIndex = 84
        '
        'Label37
        '
        Me.Label37.BackColor = System.Drawing.Color.Transparent
        Me.Label37.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label37.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label37.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label37.Location = New System.Drawing.Point(8, 249)
        Me.Label37.Name = "Label37"
        Me.Label37.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label37.Size = New System.Drawing.Size(77, 17)
        Me.Label37.TabIndex = 85
        Me.Label37.Text = "Approved By: "
        Me.Label37.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label35
        '
        Me.Label35.BackColor = System.Drawing.Color.Transparent
        Me.Label35.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label35.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label35.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label35.Location = New System.Drawing.Point(6, 192)
        Me.Label35.Name = "Label35"
        Me.Label35.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label35.Size = New System.Drawing.Size(79, 17)
        Me.Label35.TabIndex = 83
        Me.Label35.Text = "Document ID:"
        Me.Label35.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtAProject
        '
        Me.txtAProject.Location = New System.Drawing.Point(89, 218)
        Me.txtAProject.Name = "txtAProject"
        Me.txtAProject.Size = New System.Drawing.Size(161, 20)
        Me.txtAProject.TabIndex = 12
        '
        'Label34
        '
        Me.Label34.BackColor = System.Drawing.Color.Transparent
        Me.Label34.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label34.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label34.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label34.Location = New System.Drawing.Point(10, 218)
        Me.Label34.Name = "Label34"
        Me.Label34.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label34.Size = New System.Drawing.Size(77, 17)
        Me.Label34.TabIndex = 80
        Me.Label34.Text = "Project / Opp: "
        Me.Label34.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label33
        '
        Me.Label33.BackColor = System.Drawing.Color.Transparent
        Me.Label33.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label33.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label33.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label33.Location = New System.Drawing.Point(122, 141)
        Me.Label33.Name = "Label33"
        Me.Label33.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label33.Size = New System.Drawing.Size(126, 17)
        Me.Label33.TabIndex = 78
        Me.Label33.Text = "(0 - 59 Minutes)"
        Me.Label33.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label32
        '
        Me.Label32.BackColor = System.Drawing.Color.Transparent
        Me.Label32.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label32.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label32.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label32.Location = New System.Drawing.Point(136, 167)
        Me.Label32.Name = "Label32"
        Me.Label32.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label32.Size = New System.Drawing.Size(67, 17)
        Me.Label32.TabIndex = 77
        Me.Label32.Text = "Assoc.  ID:"
        Me.Label32.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblAContactID
        '
        Me.lblAContactID.BackColor = System.Drawing.Color.Transparent
        Me.lblAContactID.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblAContactID.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAContactID.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAContactID.Location = New System.Drawing.Point(6, 167)
        Me.lblAContactID.Name = "lblAContactID"
        Me.lblAContactID.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblAContactID.Size = New System.Drawing.Size(79, 17)
        Me.lblAContactID.TabIndex = 75
        Me.lblAContactID.Text = "Contact ID:"
        Me.lblAContactID.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label28
        '
        Me.Label28.BackColor = System.Drawing.Color.Transparent
        Me.Label28.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label28.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label28.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label28.Location = New System.Drawing.Point(6, 141)
        Me.Label28.Name = "Label28"
        Me.Label28.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label28.Size = New System.Drawing.Size(79, 17)
        Me.Label28.TabIndex = 73
        Me.Label28.Text = "Duration:"
        Me.Label28.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label27
        '
        Me.Label27.BackColor = System.Drawing.Color.Transparent
        Me.Label27.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label27.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label27.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label27.Location = New System.Drawing.Point(3, 121)
        Me.Label27.Name = "Label27"
        Me.Label27.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label27.Size = New System.Drawing.Size(82, 17)
        Me.Label27.TabIndex = 71
        Me.Label27.Text = "Start date/time:"
        Me.Label27.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'dtmAStartDate
        '
        Me.dtmAStartDate.HourFormat = VBP_Controls.ctlDateBox.HourFormatType.Format24Hour
        Me.dtmAStartDate.Location = New System.Drawing.Point(89, 118)
        Me.dtmAStartDate.MinuteChange = 0
        Me.dtmAStartDate.MouseIcon = System.Windows.Forms.Cursors.IBeam
        Me.dtmAStartDate.Name = "dtmAStartDate"
        Me.dtmAStartDate.SelLength = 0
        Me.dtmAStartDate.SelStart = 0
        Me.dtmAStartDate.SelText = ""
        Me.dtmAStartDate.ShowCentury = True
        Me.dtmAStartDate.ShowDateDrop = True
        Me.dtmAStartDate.ShowSpinner = True
        Me.dtmAStartDate.ShowTime = False
        Me.dtmAStartDate.Size = New System.Drawing.Size(84, 20)
        Me.dtmAStartDate.TabIndex = 6
        Me.dtmAStartDate.ToolTip = ""
        Me.dtmAStartDate.UseAMPM = False
        Me.dtmAStartDate.Value = New Date(0)
        '
        'txtAStartTime
        '
        Me.txtAStartTime.AcceptsReturn = True
        Me.txtAStartTime.BackColor = System.Drawing.SystemColors.Window
        Me.txtAStartTime.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtAStartTime.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAStartTime.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtAStartTime.Location = New System.Drawing.Point(179, 118)
        Me.txtAStartTime.MaxLength = 0
        Me.txtAStartTime.Name = "txtAStartTime"
        Me.txtAStartTime.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtAStartTime.Size = New System.Drawing.Size(58, 20)
        Me.txtAStartTime.TabIndex = 7
        '
        'cboAStatus
        '
        Me.cboAStatus.CheckedListSettings.CheckStateMember = ""
        Me.cboAStatus.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.cboAStatus.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Me.cboAStatus.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.cboAStatus.DisplayLayout.MaxColScrollRegions = 1
        Me.cboAStatus.DisplayLayout.MaxRowScrollRegions = 1
        Me.cboAStatus.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.cboAStatus.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.cboAStatus.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect
        Me.cboAStatus.DisplayLayout.Override.CellPadding = 0
        Me.cboAStatus.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.cboAStatus.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Me.cboAStatus.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Me.cboAStatus.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.cboAStatus.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.cboAStatus.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.cboAStatus.DropDownStyle = Infragistics.Win.UltraWinGrid.UltraComboStyle.DropDownList
        Me.cboAStatus.Location = New System.Drawing.Point(89, 90)
        Me.cboAStatus.Name = "cboAStatus"
        Me.cboAStatus.Size = New System.Drawing.Size(159, 22)
        Me.cboAStatus.TabIndex = 5
        '
        'Label26
        '
        Me.Label26.BackColor = System.Drawing.Color.Transparent
        Me.Label26.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label26.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label26.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label26.Location = New System.Drawing.Point(3, 93)
        Me.Label26.Name = "Label26"
        Me.Label26.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label26.Size = New System.Drawing.Size(82, 17)
        Me.Label26.TabIndex = 68
        Me.Label26.Text = "Activity Status:"
        Me.Label26.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cboAActivityType
        '
        Me.cboAActivityType.CheckedListSettings.CheckStateMember = ""
        Me.cboAActivityType.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.cboAActivityType.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Me.cboAActivityType.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.cboAActivityType.DisplayLayout.MaxColScrollRegions = 1
        Me.cboAActivityType.DisplayLayout.MaxRowScrollRegions = 1
        Me.cboAActivityType.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.cboAActivityType.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.cboAActivityType.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect
        Me.cboAActivityType.DisplayLayout.Override.CellPadding = 0
        Me.cboAActivityType.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.cboAActivityType.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Me.cboAActivityType.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Me.cboAActivityType.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.cboAActivityType.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.cboAActivityType.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.cboAActivityType.DropDownStyle = Infragistics.Win.UltraWinGrid.UltraComboStyle.DropDownList
        Me.cboAActivityType.Location = New System.Drawing.Point(89, 62)
        Me.cboAActivityType.Name = "cboAActivityType"
        Me.cboAActivityType.Size = New System.Drawing.Size(159, 22)
        Me.cboAActivityType.TabIndex = 4
        '
        'Label25
        '
        Me.Label25.BackColor = System.Drawing.Color.Transparent
        Me.Label25.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label25.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label25.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label25.Location = New System.Drawing.Point(14, 65)
        Me.Label25.Name = "Label25"
        Me.Label25.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label25.Size = New System.Drawing.Size(71, 17)
        Me.Label25.TabIndex = 66
        Me.Label25.Text = "Activity Type:"
        Me.Label25.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label18
        '
        Me.Label18.BackColor = System.Drawing.Color.Transparent
        Me.Label18.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label18.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label18.Location = New System.Drawing.Point(146, 9)
        Me.Label18.Name = "Label18"
        Me.Label18.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label18.Size = New System.Drawing.Size(42, 17)
        Me.Label18.TabIndex = 1
        Me.Label18.Text = "Priority:"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboAPriority
        '
        Me.cboAPriority.CheckedListSettings.CheckStateMember = ""
        Me.cboAPriority.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.cboAPriority.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Me.cboAPriority.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.cboAPriority.DisplayLayout.MaxColScrollRegions = 1
        Me.cboAPriority.DisplayLayout.MaxRowScrollRegions = 1
        Me.cboAPriority.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.cboAPriority.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.cboAPriority.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect
        Me.cboAPriority.DisplayLayout.Override.CellPadding = 0
        Me.cboAPriority.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.cboAPriority.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Me.cboAPriority.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Me.cboAPriority.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.cboAPriority.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.cboAPriority.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.cboAPriority.DropDownStyle = Infragistics.Win.UltraWinGrid.UltraComboStyle.DropDownList
        Me.cboAPriority.Location = New System.Drawing.Point(190, 6)
        Me.cboAPriority.Name = "cboAPriority"
        Me.cboAPriority.Size = New System.Drawing.Size(60, 22)
        Me.cboAPriority.TabIndex = 2
        '
        'Label24
        '
        Me.Label24.BackColor = System.Drawing.Color.Transparent
        Me.Label24.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label24.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label24.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label24.Location = New System.Drawing.Point(10, 9)
        Me.Label24.Name = "Label24"
        Me.Label24.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label24.Size = New System.Drawing.Size(77, 17)
        Me.Label24.TabIndex = 62
        Me.Label24.Text = "Completed"
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboACompleted
        '
        Me.cboACompleted.CheckedListSettings.CheckStateMember = ""
        Me.cboACompleted.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.cboACompleted.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Me.cboACompleted.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.cboACompleted.DisplayLayout.MaxColScrollRegions = 1
        Me.cboACompleted.DisplayLayout.MaxRowScrollRegions = 1
        Me.cboACompleted.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.cboACompleted.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.cboACompleted.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect
        Me.cboACompleted.DisplayLayout.Override.CellPadding = 0
        Me.cboACompleted.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.cboACompleted.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Me.cboACompleted.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Me.cboACompleted.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.cboACompleted.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.cboACompleted.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.cboACompleted.DropDownStyle = Infragistics.Win.UltraWinGrid.UltraComboStyle.DropDownList
        Me.cboACompleted.LimitToList = True
        Me.cboACompleted.Location = New System.Drawing.Point(89, 6)
        Me.cboACompleted.Name = "cboACompleted"
        Me.cboACompleted.Size = New System.Drawing.Size(53, 22)
        Me.cboACompleted.TabIndex = 0
        '
        'cboAAssignedTo
        '
        Me.cboAAssignedTo.CheckedListSettings.CheckStateMember = ""
        Me.cboAAssignedTo.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.cboAAssignedTo.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Me.cboAAssignedTo.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.cboAAssignedTo.DisplayLayout.MaxColScrollRegions = 1
        Me.cboAAssignedTo.DisplayLayout.MaxRowScrollRegions = 1
        Me.cboAAssignedTo.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.cboAAssignedTo.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.cboAAssignedTo.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect
        Me.cboAAssignedTo.DisplayLayout.Override.CellPadding = 0
        Me.cboAAssignedTo.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.cboAAssignedTo.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Me.cboAAssignedTo.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Me.cboAAssignedTo.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.cboAAssignedTo.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.cboAAssignedTo.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.cboAAssignedTo.DropDownStyle = Infragistics.Win.UltraWinGrid.UltraComboStyle.DropDownList
        Me.cboAAssignedTo.Location = New System.Drawing.Point(89, 34)
        Me.cboAAssignedTo.Name = "cboAAssignedTo"
        Me.cboAAssignedTo.Size = New System.Drawing.Size(161, 22)
        Me.cboAAssignedTo.TabIndex = 3
        '
        'Label16
        '
        Me.Label16.BackColor = System.Drawing.Color.Transparent
        Me.Label16.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label16.Location = New System.Drawing.Point(10, 39)
        Me.Label16.Name = "Label16"
        Me.Label16.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label16.Size = New System.Drawing.Size(77, 17)
        Me.Label16.TabIndex = 59
        Me.Label16.Text = "Assigned To: "
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_SSTab2_TabPage4
        '
        Me._SSTab2_TabPage4.Controls.Add(Me.lblDAddlInfo)
        Me._SSTab2_TabPage4.Controls.Add(Me.txtDAddlInfo)
        Me._SSTab2_TabPage4.Controls.Add(Me.txtDIPID)
        Me._SSTab2_TabPage4.Controls.Add(Me.lblDIPID)
        Me._SSTab2_TabPage4.Controls.Add(Me.Label50)
        Me._SSTab2_TabPage4.Controls.Add(Me.txtDNotes)
        Me._SSTab2_TabPage4.Controls.Add(Me.txtDActivityID)
        Me._SSTab2_TabPage4.Controls.Add(Me.txtDContactID)
        Me._SSTab2_TabPage4.Controls.Add(Me.Label52)
        Me._SSTab2_TabPage4.Controls.Add(Me.txtDProject)
        Me._SSTab2_TabPage4.Controls.Add(Me.Label53)
        Me._SSTab2_TabPage4.Controls.Add(Me.Label56)
        Me._SSTab2_TabPage4.Controls.Add(Me.Label58)
        Me._SSTab2_TabPage4.Controls.Add(Me.dtmDDate)
        Me._SSTab2_TabPage4.Controls.Add(Me.cboDLocationType)
        Me._SSTab2_TabPage4.Controls.Add(Me.Label59)
        Me._SSTab2_TabPage4.Controls.Add(Me.cboDDocType)
        Me._SSTab2_TabPage4.Controls.Add(Me.Label60)
        Me._SSTab2_TabPage4.Controls.Add(Me.cboDOwner)
        Me._SSTab2_TabPage4.Controls.Add(Me.Label63)
        Me._SSTab2_TabPage4.Location = New System.Drawing.Point(4, 22)
        Me._SSTab2_TabPage4.Name = "_SSTab2_TabPage4"
        Me._SSTab2_TabPage4.Padding = New System.Windows.Forms.Padding(3)
        Me._SSTab2_TabPage4.Size = New System.Drawing.Size(586, 377)
        Me._SSTab2_TabPage4.TabIndex = 4
        Me._SSTab2_TabPage4.Text = "Documents"
        Me._SSTab2_TabPage4.UseVisualStyleBackColor = True
        '
        'lblDAddlInfo
        '
        Me.lblDAddlInfo.BackColor = System.Drawing.Color.Transparent
        Me.lblDAddlInfo.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDAddlInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDAddlInfo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDAddlInfo.Location = New System.Drawing.Point(23, 262)
        Me.lblDAddlInfo.Name = "lblDAddlInfo"
        Me.lblDAddlInfo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDAddlInfo.Size = New System.Drawing.Size(79, 17)
        Me.lblDAddlInfo.TabIndex = 139
        Me.lblDAddlInfo.Text = "Additional Info:"
        Me.lblDAddlInfo.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtDAddlInfo
        '
        Me.txtDAddlInfo.Location = New System.Drawing.Point(106, 259)
        Me.txtDAddlInfo.Name = "txtDAddlInfo"
        Me.txtDAddlInfo.Size = New System.Drawing.Size(428, 20)
        Me.txtDAddlInfo.TabIndex = 138
        '
        'txtDIPID
        '
        Me.txtDIPID.Location = New System.Drawing.Point(106, 233)
        Me.txtDIPID.Name = "txtDIPID"
        Me.txtDIPID.Size = New System.Drawing.Size(59, 20)
        Me.txtDIPID.TabIndex = 8
        '
        'lblDIPID
        '
        Me.lblDIPID.BackColor = System.Drawing.Color.Transparent
        Me.lblDIPID.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDIPID.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDIPID.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDIPID.Location = New System.Drawing.Point(23, 234)
        Me.lblDIPID.Name = "lblDIPID"
        Me.lblDIPID.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDIPID.Size = New System.Drawing.Size(79, 17)
        Me.lblDIPID.TabIndex = 137
        Me.lblDIPID.Text = "IP ID:"
        Me.lblDIPID.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label50
        '
        Me.Label50.BackColor = System.Drawing.Color.Transparent
        Me.Label50.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label50.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label50.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label50.Location = New System.Drawing.Point(23, 210)
        Me.Label50.Name = "Label50"
        Me.Label50.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label50.Size = New System.Drawing.Size(79, 17)
        Me.Label50.TabIndex = 136
        Me.Label50.Text = "Internal Notes:"
        Me.Label50.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtDNotes
        '
        Me.txtDNotes.Location = New System.Drawing.Point(106, 207)
        Me.txtDNotes.Name = "txtDNotes"
        Me.txtDNotes.Size = New System.Drawing.Size(428, 20)
        Me.txtDNotes.TabIndex = 7
        '
        'txtDActivityID
        '
        Me.txtDActivityID.Location = New System.Drawing.Point(106, 181)
        Me.txtDActivityID.Name = "txtDActivityID"
        Me.txtDActivityID.Size = New System.Drawing.Size(61, 20)
        Me.txtDActivityID.TabIndex = 6
        '
        'txtDContactID
        '
        Me.txtDContactID.Location = New System.Drawing.Point(106, 17)
        Me.txtDContactID.Name = "txtDContactID"
        Me.txtDContactID.Size = New System.Drawing.Size(59, 20)
        Me.txtDContactID.TabIndex = 0
        '
        'Label52
        '
        Me.Label52.BackColor = System.Drawing.Color.Transparent
        Me.Label52.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label52.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label52.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label52.Location = New System.Drawing.Point(23, 181)
        Me.Label52.Name = "Label52"
        Me.Label52.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label52.Size = New System.Drawing.Size(79, 17)
        Me.Label52.TabIndex = 128
        Me.Label52.Text = "Linked Activity:"
        Me.Label52.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtDProject
        '
        Me.txtDProject.Location = New System.Drawing.Point(106, 127)
        Me.txtDProject.Name = "txtDProject"
        Me.txtDProject.Size = New System.Drawing.Size(161, 20)
        Me.txtDProject.TabIndex = 4
        '
        'Label53
        '
        Me.Label53.BackColor = System.Drawing.Color.Transparent
        Me.Label53.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label53.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label53.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label53.Location = New System.Drawing.Point(27, 127)
        Me.Label53.Name = "Label53"
        Me.Label53.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label53.Size = New System.Drawing.Size(77, 17)
        Me.Label53.TabIndex = 127
        Me.Label53.Text = "Project / Opp: "
        Me.Label53.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label56
        '
        Me.Label56.BackColor = System.Drawing.Color.Transparent
        Me.Label56.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label56.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label56.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label56.Location = New System.Drawing.Point(25, 18)
        Me.Label56.Name = "Label56"
        Me.Label56.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label56.Size = New System.Drawing.Size(79, 17)
        Me.Label56.TabIndex = 124
        Me.Label56.Text = "Contact ID:"
        Me.Label56.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label58
        '
        Me.Label58.BackColor = System.Drawing.Color.Transparent
        Me.Label58.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label58.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label58.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label58.Location = New System.Drawing.Point(6, 76)
        Me.Label58.Name = "Label58"
        Me.Label58.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label58.Size = New System.Drawing.Size(98, 17)
        Me.Label58.TabIndex = 122
        Me.Label58.Text = "Document Date:"
        Me.Label58.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'dtmDDate
        '
        Me.dtmDDate.HourFormat = VBP_Controls.ctlDateBox.HourFormatType.Format24Hour
        Me.dtmDDate.Location = New System.Drawing.Point(106, 73)
        Me.dtmDDate.MinuteChange = 0
        Me.dtmDDate.MouseIcon = System.Windows.Forms.Cursors.IBeam
        Me.dtmDDate.Name = "dtmDDate"
        Me.dtmDDate.SelLength = 0
        Me.dtmDDate.SelStart = 0
        Me.dtmDDate.SelText = ""
        Me.dtmDDate.ShowCentury = True
        Me.dtmDDate.ShowDateDrop = True
        Me.dtmDDate.ShowSpinner = True
        Me.dtmDDate.ShowTime = False
        Me.dtmDDate.Size = New System.Drawing.Size(84, 20)
        Me.dtmDDate.TabIndex = 2
        Me.dtmDDate.ToolTip = ""
        Me.dtmDDate.UseAMPM = False
        Me.dtmDDate.Value = New Date(0)
        '
        'cboDLocationType
        '
        Me.cboDLocationType.CheckedListSettings.CheckStateMember = ""
        Me.cboDLocationType.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.cboDLocationType.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Me.cboDLocationType.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.cboDLocationType.DisplayLayout.MaxColScrollRegions = 1
        Me.cboDLocationType.DisplayLayout.MaxRowScrollRegions = 1
        Me.cboDLocationType.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.cboDLocationType.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.cboDLocationType.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect
        Me.cboDLocationType.DisplayLayout.Override.CellPadding = 0
        Me.cboDLocationType.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.cboDLocationType.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Me.cboDLocationType.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Me.cboDLocationType.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.cboDLocationType.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.cboDLocationType.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.cboDLocationType.DropDownStyle = Infragistics.Win.UltraWinGrid.UltraComboStyle.DropDownList
        Me.cboDLocationType.Location = New System.Drawing.Point(106, 153)
        Me.cboDLocationType.Name = "cboDLocationType"
        Me.cboDLocationType.Size = New System.Drawing.Size(159, 22)
        Me.cboDLocationType.TabIndex = 5
        '
        'Label59
        '
        Me.Label59.BackColor = System.Drawing.Color.Transparent
        Me.Label59.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label59.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label59.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label59.Location = New System.Drawing.Point(20, 156)
        Me.Label59.Name = "Label59"
        Me.Label59.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label59.Size = New System.Drawing.Size(82, 17)
        Me.Label59.TabIndex = 121
        Me.Label59.Text = "Location Type:"
        Me.Label59.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cboDDocType
        '
        Me.cboDDocType.CheckedListSettings.CheckStateMember = ""
        Me.cboDDocType.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.cboDDocType.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Me.cboDDocType.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.cboDDocType.DisplayLayout.MaxColScrollRegions = 1
        Me.cboDDocType.DisplayLayout.MaxRowScrollRegions = 1
        Me.cboDDocType.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.cboDDocType.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.cboDDocType.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect
        Me.cboDDocType.DisplayLayout.Override.CellPadding = 0
        Me.cboDDocType.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.cboDDocType.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Me.cboDDocType.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Me.cboDDocType.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.cboDDocType.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.cboDDocType.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.cboDDocType.DropDownStyle = Infragistics.Win.UltraWinGrid.UltraComboStyle.DropDownList
        Me.cboDDocType.Location = New System.Drawing.Point(106, 45)
        Me.cboDDocType.Name = "cboDDocType"
        Me.cboDDocType.Size = New System.Drawing.Size(159, 22)
        Me.cboDDocType.TabIndex = 1
        '
        'Label60
        '
        Me.Label60.BackColor = System.Drawing.Color.Transparent
        Me.Label60.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label60.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label60.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label60.Location = New System.Drawing.Point(9, 48)
        Me.Label60.Name = "Label60"
        Me.Label60.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label60.Size = New System.Drawing.Size(95, 17)
        Me.Label60.TabIndex = 120
        Me.Label60.Text = "Document Type:"
        Me.Label60.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cboDOwner
        '
        Me.cboDOwner.CheckedListSettings.CheckStateMember = ""
        Me.cboDOwner.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.cboDOwner.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Me.cboDOwner.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.cboDOwner.DisplayLayout.MaxColScrollRegions = 1
        Me.cboDOwner.DisplayLayout.MaxRowScrollRegions = 1
        Me.cboDOwner.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.cboDOwner.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.cboDOwner.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect
        Me.cboDOwner.DisplayLayout.Override.CellPadding = 0
        Me.cboDOwner.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.cboDOwner.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Me.cboDOwner.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Me.cboDOwner.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.cboDOwner.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.cboDOwner.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.cboDOwner.DropDownStyle = Infragistics.Win.UltraWinGrid.UltraComboStyle.DropDownList
        Me.cboDOwner.Location = New System.Drawing.Point(106, 99)
        Me.cboDOwner.Name = "cboDOwner"
        Me.cboDOwner.Size = New System.Drawing.Size(161, 22)
        Me.cboDOwner.TabIndex = 3
        '
        'Label63
        '
        Me.Label63.BackColor = System.Drawing.Color.Transparent
        Me.Label63.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label63.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label63.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label63.Location = New System.Drawing.Point(27, 104)
        Me.Label63.Name = "Label63"
        Me.Label63.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label63.Size = New System.Drawing.Size(77, 17)
        Me.Label63.TabIndex = 118
        Me.Label63.Text = "Owner:"
        Me.Label63.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cmdExit
        '
        Me.cmdExit.Location = New System.Drawing.Point(749, 418)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(75, 23)
        Me.cmdExit.TabIndex = 50
        Me.cmdExit.Text = "Close"
        '
        'lblNamedSearch
        '
        Me.lblNamedSearch.BackColor = System.Drawing.SystemColors.Control
        Me.lblNamedSearch.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblNamedSearch.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNamedSearch.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblNamedSearch.Location = New System.Drawing.Point(15, 11)
        Me.lblNamedSearch.Name = "lblNamedSearch"
        Me.lblNamedSearch.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblNamedSearch.Size = New System.Drawing.Size(280, 17)
        Me.lblNamedSearch.TabIndex = 4
        Me.lblNamedSearch.Text = "Selected Contacts and Associates"
        '
        'grdMain
        '
        Me.grdMain.DisplayLayout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ExtendLastColumn
        Me.grdMain.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Me.grdMain.DisplayLayout.GroupByBox.Hidden = True
        Me.grdMain.DisplayLayout.Override.AllowAddNew = Infragistics.Win.UltraWinGrid.AllowAddNew.No
        Me.grdMain.DisplayLayout.Override.AllowDelete = Infragistics.Win.DefaultableBoolean.[False]
        Me.grdMain.DisplayLayout.Override.AllowRowFiltering = Infragistics.Win.DefaultableBoolean.[False]
        Me.grdMain.DisplayLayout.Override.AllowRowSummaries = Infragistics.Win.UltraWinGrid.AllowRowSummaries.[True]
        Me.grdMain.DisplayLayout.Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.[False]
        Appearance11.TextTrimming = Infragistics.Win.TextTrimming.Word
        Me.grdMain.DisplayLayout.Override.CellAppearance = Appearance11
        Me.grdMain.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect
        Me.grdMain.DisplayLayout.Override.CellPadding = 0
        Me.grdMain.DisplayLayout.Override.ColumnSizingArea = Infragistics.Win.UltraWinGrid.ColumnSizingArea.EntireColumn
        Me.grdMain.DisplayLayout.Override.DefaultRowHeight = 22
        Me.grdMain.DisplayLayout.Override.FixedHeaderIndicator = Infragistics.Win.UltraWinGrid.FixedHeaderIndicator.Button
        Appearance12.TextHAlignAsString = "Left"
        Me.grdMain.DisplayLayout.Override.HeaderAppearance = Appearance12
        Me.grdMain.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortSingle
        Me.grdMain.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Me.grdMain.DisplayLayout.Override.RowSizing = Infragistics.Win.UltraWinGrid.RowSizing.Fixed
        Me.grdMain.DisplayLayout.Override.SelectTypeCell = Infragistics.Win.UltraWinGrid.SelectType.None
        Me.grdMain.DisplayLayout.Override.SelectTypeCol = Infragistics.Win.UltraWinGrid.SelectType.None
        Me.grdMain.DisplayLayout.Override.SummaryDisplayArea = Infragistics.Win.UltraWinGrid.SummaryDisplayAreas.None
        Me.grdMain.DisplayLayout.Override.WrapHeaderText = Infragistics.Win.DefaultableBoolean.[True]
        Me.grdMain.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.grdMain.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.grdMain.DisplayLayout.UseFixedHeaders = True
        Me.grdMain.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.grdMain.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.grdMain.Location = New System.Drawing.Point(12, 43)
        Me.grdMain.Name = "grdMain"
        Me.grdMain.Size = New System.Drawing.Size(283, 308)
        Me.grdMain.TabIndex = 0
        Me.grdMain.Text = "UltraGrid1"
        Me.grdMain.UseOsThemes = Infragistics.Win.DefaultableBoolean.[True]
        '
        'cmdAUpdateFields
        '
        Me.cmdAUpdateFields.Location = New System.Drawing.Point(486, 418)
        Me.cmdAUpdateFields.Name = "cmdAUpdateFields"
        Me.cmdAUpdateFields.Size = New System.Drawing.Size(235, 23)
        Me.cmdAUpdateFields.TabIndex = 51
        Me.cmdAUpdateFields.Text = "Update All Selected Activities / SO's"
        Me.cmdAUpdateFields.Visible = False
        '
        'cmdDUpdateFields
        '
        Me.cmdDUpdateFields.Location = New System.Drawing.Point(448, 418)
        Me.cmdDUpdateFields.Name = "cmdDUpdateFields"
        Me.cmdDUpdateFields.Size = New System.Drawing.Size(235, 23)
        Me.cmdDUpdateFields.TabIndex = 0
        Me.cmdDUpdateFields.Text = "Update All Selected Documents"
        Me.cmdDUpdateFields.Visible = False
        '
        'ContactMassUpdateForm
        '
        Me.AcceptButton = Me.cmdExit
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(897, 444)
        Me.Controls.Add(Me.cmdDUpdateFields)
        Me.Controls.Add(Me.cmdAUpdateFields)
        Me.Controls.Add(Me.grdMain)
        Me.Controls.Add(Me.SSTab2)
        Me.Controls.Add(Me.cmdExit)
        Me.Controls.Add(Me.lblNamedSearch)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.HelpButton = True
        Me.Location = New System.Drawing.Point(4, 30)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ContactMassUpdateForm"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Mass Update"
        Me.SSTab2.ResumeLayout(False)
        Me._SSTab2_TabPage0.ResumeLayout(False)
        Me._SSTab2_TabPage0.PerformLayout()
        CType(Me.cboState, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboTerritory, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboSource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboSalesRep, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboAssignedTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboContactType, System.ComponentModel.ISupportInitialize).EndInit()
        Me._SSTab2_TabPage1.ResumeLayout(False)
        Me._SSTab2_TabPage1.PerformLayout()
        CType(Me.cboContactCategory, System.ComponentModel.ISupportInitialize).EndInit()
        Me._SSTab2_TabPage2.ResumeLayout(False)
        Me._SSTab2_TabPage2.PerformLayout()
        CType(Me.cboActivityType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboPriority, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboActAssignTo, System.ComponentModel.ISupportInitialize).EndInit()
        Me._SSTab2_TabPage3.ResumeLayout(False)
        Me._SSTab2_TabPage3.PerformLayout()
        Me.fraAPO.ResumeLayout(False)
        Me.fraAPO.PerformLayout()
        CType(Me.cboAPOClass, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbBrinozo.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.tbpACust1.ResumeLayout(False)
        Me.tbpACust1.PerformLayout()
        CType(Me.cboAIPStatus, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbpACust2.ResumeLayout(False)
        Me.tbpACust2.PerformLayout()
        CType(Me.cboACountry, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboAPrivate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboAIPType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboATakenBy, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboATerritory, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboASalesRep, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboAApprovedBy, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboAStatus, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboAActivityType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboAPriority, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboACompleted, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboAAssignedTo, System.ComponentModel.ISupportInitialize).EndInit()
        Me._SSTab2_TabPage4.ResumeLayout(False)
        Me._SSTab2_TabPage4.PerformLayout()
        CType(Me.cboDLocationType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboDDocType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboDOwner, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
#End Region
End Class
