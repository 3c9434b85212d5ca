Partial Class ListViewForm
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim ListViewItem1 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("1100")
        Dim ListViewItem2 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("1100")
        Dim ListViewItem3 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem(New String() {"Some product code here", "25", "123.45"}, -1)
        Dim ListViewItem4 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("1100")
        Dim ListViewItem5 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("1100")
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ListViewForm))
        Me.tbcMain = New System.Windows.Forms.TabControl()
        Me.tbpPriceLevels = New System.Windows.Forms.TabPage()
        Me.pnlPriceLevel = New System.Windows.Forms.Panel()
        Me.lvwPriceLevels = New System.Windows.Forms.ListView()
        Me.lcID = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lcDispName = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lcZip = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lcCity = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lcPhone = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lcCompany = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.cmdPLOK = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblPLContact = New System.Windows.Forms.Label()
        Me.lblPLProduct = New System.Windows.Forms.Label()
        Me.tbpProductHistory = New System.Windows.Forms.TabPage()
        Me.pnlProdHist = New System.Windows.Forms.Panel()
        Me.chkHistAllThisContact = New System.Windows.Forms.CheckBox()
        Me.cmdTest = New System.Windows.Forms.Button()
        Me.chkHistOnlyThisContact = New System.Windows.Forms.CheckBox()
        Me.lvwHistory = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader4 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader5 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader6 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.cmdHistOK = New System.Windows.Forms.Button()
        Me.lblProdHist = New System.Windows.Forms.Label()
        Me.lblHistContact = New System.Windows.Forms.Label()
        Me.lblHistProd = New System.Windows.Forms.Label()
        Me.DORLEDEXSplit = New System.Windows.Forms.TabPage()
        Me.lblSVAmount = New System.Windows.Forms.Label()
        Me.lblSVSubType = New System.Windows.Forms.Label()
        Me.lblSVType = New System.Windows.Forms.Label()
        Me.cmdSVOK = New System.Windows.Forms.Button()
        Me.lvwSV = New System.Windows.Forms.ListView()
        Me.ColumnHeader7 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader8 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader9 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.DORLEDEXRemit = New System.Windows.Forms.TabPage()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtPRReceiptID = New System.Windows.Forms.TextBox()
        Me.cmdPRAnyDate = New System.Windows.Forms.Button()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtPRContactID = New System.Windows.Forms.TextBox()
        Me.cmdPRRefresh = New System.Windows.Forms.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtPRAmountEnd = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtPRAmountStart = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtPRCheckNoEnd = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtPRCheckNoStart = New System.Windows.Forms.TextBox()
        Me.dtmPREnd = New VBP_Controls.ctlDateBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.dtmPRStart = New VBP_Controls.ctlDateBox()
        Me.lblStarting = New System.Windows.Forms.Label()
        Me.cmdPRCancel = New System.Windows.Forms.Button()
        Me.cmdPRSelect = New System.Windows.Forms.Button()
        Me.lvwRemit = New System.Windows.Forms.ListView()
        Me.PRID = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.PRDonerID = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.PRDonorDisp = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.PRDate = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.PRCheckNo = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.PRAmount = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.TSheetsNotify = New System.Windows.Forms.TabPage()
        Me.cmdTSNCancel = New System.Windows.Forms.Button()
        Me.fraTSNWhen = New System.Windows.Forms.GroupBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.dtmTSNWhenTime = New System.Windows.Forms.DateTimePicker()
        Me.dtmTSNWhenDate = New System.Windows.Forms.DateTimePicker()
        Me.rbTSNWhenLater = New System.Windows.Forms.RadioButton()
        Me.rbTSNWhenNow = New System.Windows.Forms.RadioButton()
        Me.lblTSNStatus = New System.Windows.Forms.Label()
        Me.lvwPickTSNotify = New System.Windows.Forms.ListView()
        Me.ColumnHeader16 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader17 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader18 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader19 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader20 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader21 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.cmdTSNGo = New System.Windows.Forms.Button()
        Me.cmdTSNotifyNoneSelect = New System.Windows.Forms.Button()
        Me.cmdTSNotifyAllSelect = New System.Windows.Forms.Button()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.txtTSNText = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.TSSynch = New System.Windows.Forms.TabPage()
        Me.fraTSSAll = New System.Windows.Forms.GroupBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.fraTSSUsers = New System.Windows.Forms.GroupBox()
        Me.cmdTSSynchNoneSelect = New System.Windows.Forms.Button()
        Me.cmdTSSynchAllSelect = New System.Windows.Forms.Button()
        Me.lvwPickTSSynch = New System.Windows.Forms.ListView()
        Me.ColumnHeader10 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader11 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader12 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader13 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader14 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader15 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Label14 = New System.Windows.Forms.Label()
        Me.chkTSExportUsers = New System.Windows.Forms.CheckBox()
        Me.cmdTSSCancel = New System.Windows.Forms.Button()
        Me.lblTSExportProcessing = New System.Windows.Forms.Label()
        Me.cboSort = New System.Windows.Forms.ComboBox()
        Me.chkExclude = New System.Windows.Forms.CheckBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.cmdTSExportData = New System.Windows.Forms.Button()
        Me.chkTSExportServiceItems = New System.Windows.Forms.CheckBox()
        Me.chkTSExportProjects = New System.Windows.Forms.CheckBox()
        Me.chkTSExportContacts = New System.Windows.Forms.CheckBox()
        Me.TmpltDate = New System.Windows.Forms.TabPage()
        Me.fraTemplateDate = New System.Windows.Forms.GroupBox()
        Me.cmdTmpltCancel = New System.Windows.Forms.Button()
        Me.cmdTmpltGo = New System.Windows.Forms.Button()
        Me.lblTmplt = New System.Windows.Forms.Label()
        Me.cboTmplt = New System.Windows.Forms.ComboBox()
        Me.cmdTmpltAnyDate = New System.Windows.Forms.Button()
        Me.dteTmpltEnd = New VBP_Controls.ctlDateBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.dteTmpltStart = New VBP_Controls.ctlDateBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.ActvSrch = New System.Windows.Forms.TabPage()
        Me.fraActivitySearch = New System.Windows.Forms.GroupBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.RadioButton3 = New System.Windows.Forms.RadioButton()
        Me.RadioButton2 = New System.Windows.Forms.RadioButton()
        Me.RadioButton1 = New System.Windows.Forms.RadioButton()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.cboActivityType = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me._Label_4 = New System.Windows.Forms.Label()
        Me.optGrpSrchInclude = New System.Windows.Forms.RadioButton()
        Me.optGrpSrchExclude = New System.Windows.Forms.RadioButton()
        Me.dtmActvStartsAfter = New VBP_Controls.ctlDateBox()
        Me.dtmActvEndsBefore = New VBP_Controls.ctlDateBox()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.tbcMain.SuspendLayout()
        Me.tbpPriceLevels.SuspendLayout()
        Me.pnlPriceLevel.SuspendLayout()
        Me.tbpProductHistory.SuspendLayout()
        Me.pnlProdHist.SuspendLayout()
        Me.DORLEDEXSplit.SuspendLayout()
        Me.DORLEDEXRemit.SuspendLayout()
        Me.TSheetsNotify.SuspendLayout()
        Me.fraTSNWhen.SuspendLayout()
        CType(Me.txtTSNText, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TSSynch.SuspendLayout()
        Me.fraTSSAll.SuspendLayout()
        Me.fraTSSUsers.SuspendLayout()
        Me.TmpltDate.SuspendLayout()
        Me.fraTemplateDate.SuspendLayout()
        Me.ActvSrch.SuspendLayout()
        Me.fraActivitySearch.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.cboActivityType, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tbcMain
        '
        Me.tbcMain.Controls.Add(Me.tbpPriceLevels)
        Me.tbcMain.Controls.Add(Me.tbpProductHistory)
        Me.tbcMain.Controls.Add(Me.DORLEDEXSplit)
        Me.tbcMain.Controls.Add(Me.DORLEDEXRemit)
        Me.tbcMain.Controls.Add(Me.TSheetsNotify)
        Me.tbcMain.Controls.Add(Me.TSSynch)
        Me.tbcMain.Controls.Add(Me.TmpltDate)
        Me.tbcMain.Controls.Add(Me.ActvSrch)
        Me.tbcMain.Location = New System.Drawing.Point(1, 15)
        Me.tbcMain.Name = "tbcMain"
        Me.tbcMain.SelectedIndex = 0
        Me.tbcMain.Size = New System.Drawing.Size(580, 458)
        Me.tbcMain.TabIndex = 0
        Me.tbcMain.TabStop = False
        '
        'tbpPriceLevels
        '
        Me.tbpPriceLevels.BackColor = System.Drawing.Color.Transparent
        Me.tbpPriceLevels.Controls.Add(Me.pnlPriceLevel)
        Me.tbpPriceLevels.Location = New System.Drawing.Point(4, 22)
        Me.tbpPriceLevels.Name = "tbpPriceLevels"
        Me.tbpPriceLevels.Padding = New System.Windows.Forms.Padding(3)
        Me.tbpPriceLevels.Size = New System.Drawing.Size(572, 432)
        Me.tbpPriceLevels.TabIndex = 0
        Me.tbpPriceLevels.Text = "Price Levels"
        Me.tbpPriceLevels.UseVisualStyleBackColor = True
        '
        'pnlPriceLevel
        '
        Me.pnlPriceLevel.BackColor = System.Drawing.SystemColors.Control
        Me.pnlPriceLevel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlPriceLevel.Controls.Add(Me.lvwPriceLevels)
        Me.pnlPriceLevel.Controls.Add(Me.cmdPLOK)
        Me.pnlPriceLevel.Controls.Add(Me.Label2)
        Me.pnlPriceLevel.Controls.Add(Me.lblPLContact)
        Me.pnlPriceLevel.Controls.Add(Me.lblPLProduct)
        Me.pnlPriceLevel.Location = New System.Drawing.Point(7, 6)
        Me.pnlPriceLevel.Name = "pnlPriceLevel"
        Me.pnlPriceLevel.Size = New System.Drawing.Size(554, 365)
        Me.pnlPriceLevel.TabIndex = 0
        '
        'lvwPriceLevels
        '
        Me.lvwPriceLevels.AllowColumnReorder = True
        Me.lvwPriceLevels.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvwPriceLevels.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.lcID, Me.lcDispName, Me.lcZip, Me.lcCity, Me.lcPhone, Me.lcCompany})
        Me.lvwPriceLevels.FullRowSelect = True
        Me.lvwPriceLevels.GridLines = True
        ListViewItem1.StateImageIndex = 0
        Me.lvwPriceLevels.Items.AddRange(New System.Windows.Forms.ListViewItem() {ListViewItem1})
        Me.lvwPriceLevels.Location = New System.Drawing.Point(23, 68)
        Me.lvwPriceLevels.MultiSelect = False
        Me.lvwPriceLevels.Name = "lvwPriceLevels"
        Me.lvwPriceLevels.Size = New System.Drawing.Size(513, 251)
        Me.lvwPriceLevels.TabIndex = 0
        Me.lvwPriceLevels.UseCompatibleStateImageBehavior = False
        Me.lvwPriceLevels.View = System.Windows.Forms.View.Details
        '
        'lcID
        '
        Me.lcID.Text = "ID"
        '
        'lcDispName
        '
        Me.lcDispName.Text = "Display Name"
        '
        'lcZip
        '
        Me.lcZip.Text = "Zip"
        '
        'lcCity
        '
        Me.lcCity.Text = "City"
        '
        'lcPhone
        '
        Me.lcPhone.Text = "Phone"
        '
        'lcCompany
        '
        Me.lcCompany.Text = "Company Name"
        '
        'cmdPLOK
        '
        Me.cmdPLOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdPLOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPLOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdPLOK.Location = New System.Drawing.Point(287, 335)
        Me.cmdPLOK.Name = "cmdPLOK"
        Me.cmdPLOK.Size = New System.Drawing.Size(100, 23)
        Me.cmdPLOK.TabIndex = 33
        Me.cmdPLOK.Text = "OK"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(133, 3)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(135, 16)
        Me.Label2.TabIndex = 32
        Me.Label2.Text = "Price Level Listing"
        '
        'lblPLContact
        '
        Me.lblPLContact.AutoSize = True
        Me.lblPLContact.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPLContact.Location = New System.Drawing.Point(21, 40)
        Me.lblPLContact.Name = "lblPLContact"
        Me.lblPLContact.Size = New System.Drawing.Size(51, 15)
        Me.lblPLContact.TabIndex = 31
        Me.lblPLContact.Text = "Contact:"
        '
        'lblPLProduct
        '
        Me.lblPLProduct.AutoSize = True
        Me.lblPLProduct.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPLProduct.Location = New System.Drawing.Point(20, 21)
        Me.lblPLProduct.Name = "lblPLProduct"
        Me.lblPLProduct.Size = New System.Drawing.Size(52, 15)
        Me.lblPLProduct.TabIndex = 30
        Me.lblPLProduct.Text = "Product:"
        '
        'tbpProductHistory
        '
        Me.tbpProductHistory.BackColor = System.Drawing.Color.Transparent
        Me.tbpProductHistory.Controls.Add(Me.pnlProdHist)
        Me.tbpProductHistory.Location = New System.Drawing.Point(4, 22)
        Me.tbpProductHistory.Name = "tbpProductHistory"
        Me.tbpProductHistory.Padding = New System.Windows.Forms.Padding(3)
        Me.tbpProductHistory.Size = New System.Drawing.Size(572, 432)
        Me.tbpProductHistory.TabIndex = 1
        Me.tbpProductHistory.Text = "Prod Hist"
        Me.tbpProductHistory.UseVisualStyleBackColor = True
        '
        'pnlProdHist
        '
        Me.pnlProdHist.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlProdHist.BackColor = System.Drawing.SystemColors.Control
        Me.pnlProdHist.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlProdHist.Controls.Add(Me.chkHistAllThisContact)
        Me.pnlProdHist.Controls.Add(Me.cmdTest)
        Me.pnlProdHist.Controls.Add(Me.chkHistOnlyThisContact)
        Me.pnlProdHist.Controls.Add(Me.lvwHistory)
        Me.pnlProdHist.Controls.Add(Me.cmdHistOK)
        Me.pnlProdHist.Controls.Add(Me.lblProdHist)
        Me.pnlProdHist.Controls.Add(Me.lblHistContact)
        Me.pnlProdHist.Controls.Add(Me.lblHistProd)
        Me.pnlProdHist.Location = New System.Drawing.Point(5, 11)
        Me.pnlProdHist.Name = "pnlProdHist"
        Me.pnlProdHist.Size = New System.Drawing.Size(554, 365)
        Me.pnlProdHist.TabIndex = 1
        '
        'chkHistAllThisContact
        '
        Me.chkHistAllThisContact.AutoSize = True
        Me.chkHistAllThisContact.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkHistAllThisContact.ImageAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.chkHistAllThisContact.Location = New System.Drawing.Point(418, 43)
        Me.chkHistAllThisContact.Margin = New System.Windows.Forms.Padding(3, 6, 3, 3)
        Me.chkHistAllThisContact.Name = "chkHistAllThisContact"
        Me.chkHistAllThisContact.Padding = New System.Windows.Forms.Padding(0, 1, 0, 0)
        Me.chkHistAllThisContact.Size = New System.Drawing.Size(195, 20)
        Me.chkHistAllThisContact.TabIndex = 33
        Me.chkHistAllThisContact.Text = "Display all sales for this contact"
        Me.chkHistAllThisContact.UseVisualStyleBackColor = True
        '
        'cmdTest
        '
        Me.cmdTest.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdTest.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdTest.Location = New System.Drawing.Point(362, 328)
        Me.cmdTest.Name = "cmdTest"
        Me.cmdTest.Size = New System.Drawing.Size(100, 23)
        Me.cmdTest.TabIndex = 4
        Me.cmdTest.Text = "Test"
        Me.cmdTest.Visible = False
        '
        'chkHistOnlyThisContact
        '
        Me.chkHistOnlyThisContact.AutoSize = True
        Me.chkHistOnlyThisContact.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkHistOnlyThisContact.ImageAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.chkHistOnlyThisContact.Location = New System.Drawing.Point(208, 43)
        Me.chkHistOnlyThisContact.Margin = New System.Windows.Forms.Padding(3, 6, 3, 3)
        Me.chkHistOnlyThisContact.Name = "chkHistOnlyThisContact"
        Me.chkHistOnlyThisContact.Padding = New System.Windows.Forms.Padding(0, 1, 0, 0)
        Me.chkHistOnlyThisContact.Size = New System.Drawing.Size(204, 20)
        Me.chkHistOnlyThisContact.TabIndex = 2
        Me.chkHistOnlyThisContact.Text = "Display sales only for this contact"
        Me.chkHistOnlyThisContact.UseVisualStyleBackColor = True
        '
        'lvwHistory
        '
        Me.lvwHistory.AllowColumnReorder = True
        Me.lvwHistory.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvwHistory.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3, Me.ColumnHeader4, Me.ColumnHeader5, Me.ColumnHeader6})
        Me.lvwHistory.FullRowSelect = True
        Me.lvwHistory.GridLines = True
        ListViewItem2.StateImageIndex = 0
        Me.lvwHistory.Items.AddRange(New System.Windows.Forms.ListViewItem() {ListViewItem2})
        Me.lvwHistory.Location = New System.Drawing.Point(23, 68)
        Me.lvwHistory.MultiSelect = False
        Me.lvwHistory.Name = "lvwHistory"
        Me.lvwHistory.Size = New System.Drawing.Size(513, 247)
        Me.lvwHistory.TabIndex = 1
        Me.lvwHistory.UseCompatibleStateImageBehavior = False
        Me.lvwHistory.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "ID"
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Display Name"
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Zip"
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "City"
        '
        'ColumnHeader5
        '
        Me.ColumnHeader5.Text = "Phone"
        '
        'ColumnHeader6
        '
        Me.ColumnHeader6.Text = "Company Name"
        '
        'cmdHistOK
        '
        Me.cmdHistOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdHistOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdHistOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdHistOK.Location = New System.Drawing.Point(234, 328)
        Me.cmdHistOK.Name = "cmdHistOK"
        Me.cmdHistOK.Size = New System.Drawing.Size(100, 23)
        Me.cmdHistOK.TabIndex = 3
        Me.cmdHistOK.Text = "OK"
        '
        'lblProdHist
        '
        Me.lblProdHist.AutoSize = True
        Me.lblProdHist.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProdHist.Location = New System.Drawing.Point(205, 1)
        Me.lblProdHist.Name = "lblProdHist"
        Me.lblProdHist.Size = New System.Drawing.Size(163, 16)
        Me.lblProdHist.TabIndex = 32
        Me.lblProdHist.Text = "Product History Listing"
        '
        'lblHistContact
        '
        Me.lblHistContact.AutoSize = True
        Me.lblHistContact.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHistContact.Location = New System.Drawing.Point(20, 43)
        Me.lblHistContact.Name = "lblHistContact"
        Me.lblHistContact.Size = New System.Drawing.Size(51, 15)
        Me.lblHistContact.TabIndex = 31
        Me.lblHistContact.Text = "Contact:"
        '
        'lblHistProd
        '
        Me.lblHistProd.AutoSize = True
        Me.lblHistProd.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHistProd.Location = New System.Drawing.Point(19, 24)
        Me.lblHistProd.Name = "lblHistProd"
        Me.lblHistProd.Size = New System.Drawing.Size(52, 15)
        Me.lblHistProd.TabIndex = 30
        Me.lblHistProd.Text = "Product:"
        '
        'DORLEDEXSplit
        '
        Me.DORLEDEXSplit.BackColor = System.Drawing.Color.Transparent
        Me.DORLEDEXSplit.Controls.Add(Me.lblSVAmount)
        Me.DORLEDEXSplit.Controls.Add(Me.lblSVSubType)
        Me.DORLEDEXSplit.Controls.Add(Me.lblSVType)
        Me.DORLEDEXSplit.Controls.Add(Me.cmdSVOK)
        Me.DORLEDEXSplit.Controls.Add(Me.lvwSV)
        Me.DORLEDEXSplit.Location = New System.Drawing.Point(4, 22)
        Me.DORLEDEXSplit.Name = "DORLEDEXSplit"
        Me.DORLEDEXSplit.Padding = New System.Windows.Forms.Padding(3)
        Me.DORLEDEXSplit.Size = New System.Drawing.Size(572, 432)
        Me.DORLEDEXSplit.TabIndex = 2
        Me.DORLEDEXSplit.Text = "Split View"
        Me.DORLEDEXSplit.UseVisualStyleBackColor = True
        '
        'lblSVAmount
        '
        Me.lblSVAmount.AutoSize = True
        Me.lblSVAmount.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSVAmount.Location = New System.Drawing.Point(299, 11)
        Me.lblSVAmount.Name = "lblSVAmount"
        Me.lblSVAmount.Size = New System.Drawing.Size(36, 15)
        Me.lblSVAmount.TabIndex = 34
        Me.lblSVAmount.Text = "Type:"
        '
        'lblSVSubType
        '
        Me.lblSVSubType.AutoSize = True
        Me.lblSVSubType.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSVSubType.Location = New System.Drawing.Point(30, 31)
        Me.lblSVSubType.Name = "lblSVSubType"
        Me.lblSVSubType.Size = New System.Drawing.Size(61, 15)
        Me.lblSVSubType.TabIndex = 33
        Me.lblSVSubType.Text = "Sub Type:"
        '
        'lblSVType
        '
        Me.lblSVType.AutoSize = True
        Me.lblSVType.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSVType.Location = New System.Drawing.Point(55, 11)
        Me.lblSVType.Name = "lblSVType"
        Me.lblSVType.Size = New System.Drawing.Size(36, 15)
        Me.lblSVType.TabIndex = 32
        Me.lblSVType.Text = "Type:"
        '
        'cmdSVOK
        '
        Me.cmdSVOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdSVOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSVOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSVOK.Location = New System.Drawing.Point(202, 338)
        Me.cmdSVOK.Name = "cmdSVOK"
        Me.cmdSVOK.Size = New System.Drawing.Size(100, 23)
        Me.cmdSVOK.TabIndex = 4
        Me.cmdSVOK.Text = "OK"
        '
        'lvwSV
        '
        Me.lvwSV.AllowColumnReorder = True
        Me.lvwSV.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvwSV.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader7, Me.ColumnHeader8, Me.ColumnHeader9})
        Me.lvwSV.FullRowSelect = True
        Me.lvwSV.GridLines = True
        ListViewItem3.StateImageIndex = 0
        Me.lvwSV.Items.AddRange(New System.Windows.Forms.ListViewItem() {ListViewItem3})
        Me.lvwSV.Location = New System.Drawing.Point(19, 57)
        Me.lvwSV.MultiSelect = False
        Me.lvwSV.Name = "lvwSV"
        Me.lvwSV.Size = New System.Drawing.Size(513, 259)
        Me.lvwSV.TabIndex = 2
        Me.lvwSV.UseCompatibleStateImageBehavior = False
        Me.lvwSV.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader7
        '
        Me.ColumnHeader7.Text = "Item"
        Me.ColumnHeader7.Width = 240
        '
        'ColumnHeader8
        '
        Me.ColumnHeader8.Text = "Percent"
        Me.ColumnHeader8.Width = 80
        '
        'ColumnHeader9
        '
        Me.ColumnHeader9.Text = "Amount"
        Me.ColumnHeader9.Width = 80
        '
        'DORLEDEXRemit
        '
        Me.DORLEDEXRemit.Controls.Add(Me.Label9)
        Me.DORLEDEXRemit.Controls.Add(Me.txtPRReceiptID)
        Me.DORLEDEXRemit.Controls.Add(Me.cmdPRAnyDate)
        Me.DORLEDEXRemit.Controls.Add(Me.Label8)
        Me.DORLEDEXRemit.Controls.Add(Me.txtPRContactID)
        Me.DORLEDEXRemit.Controls.Add(Me.cmdPRRefresh)
        Me.DORLEDEXRemit.Controls.Add(Me.Label6)
        Me.DORLEDEXRemit.Controls.Add(Me.txtPRAmountEnd)
        Me.DORLEDEXRemit.Controls.Add(Me.Label7)
        Me.DORLEDEXRemit.Controls.Add(Me.txtPRAmountStart)
        Me.DORLEDEXRemit.Controls.Add(Me.Label5)
        Me.DORLEDEXRemit.Controls.Add(Me.txtPRCheckNoEnd)
        Me.DORLEDEXRemit.Controls.Add(Me.Label4)
        Me.DORLEDEXRemit.Controls.Add(Me.txtPRCheckNoStart)
        Me.DORLEDEXRemit.Controls.Add(Me.dtmPREnd)
        Me.DORLEDEXRemit.Controls.Add(Me.Label3)
        Me.DORLEDEXRemit.Controls.Add(Me.dtmPRStart)
        Me.DORLEDEXRemit.Controls.Add(Me.lblStarting)
        Me.DORLEDEXRemit.Controls.Add(Me.cmdPRCancel)
        Me.DORLEDEXRemit.Controls.Add(Me.cmdPRSelect)
        Me.DORLEDEXRemit.Controls.Add(Me.lvwRemit)
        Me.DORLEDEXRemit.Location = New System.Drawing.Point(4, 22)
        Me.DORLEDEXRemit.Name = "DORLEDEXRemit"
        Me.DORLEDEXRemit.Padding = New System.Windows.Forms.Padding(3)
        Me.DORLEDEXRemit.Size = New System.Drawing.Size(572, 432)
        Me.DORLEDEXRemit.TabIndex = 3
        Me.DORLEDEXRemit.Text = "DORLEDEXRemit"
        Me.DORLEDEXRemit.UseVisualStyleBackColor = True
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.SystemColors.Control
        Me.Label9.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label9.Location = New System.Drawing.Point(241, 62)
        Me.Label9.Name = "Label9"
        Me.Label9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label9.Size = New System.Drawing.Size(84, 17)
        Me.Label9.TabIndex = 36
        Me.Label9.Text = "and Receipt ID"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtPRReceiptID
        '
        Me.txtPRReceiptID.AcceptsReturn = True
        Me.txtPRReceiptID.BackColor = System.Drawing.SystemColors.Window
        Me.txtPRReceiptID.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtPRReceiptID.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPRReceiptID.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtPRReceiptID.Location = New System.Drawing.Point(331, 59)
        Me.txtPRReceiptID.MaxLength = 0
        Me.txtPRReceiptID.Name = "txtPRReceiptID"
        Me.txtPRReceiptID.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtPRReceiptID.Size = New System.Drawing.Size(65, 20)
        Me.txtPRReceiptID.TabIndex = 35
        '
        'cmdPRAnyDate
        '
        Me.cmdPRAnyDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPRAnyDate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdPRAnyDate.Location = New System.Drawing.Point(166, 33)
        Me.cmdPRAnyDate.Name = "cmdPRAnyDate"
        Me.cmdPRAnyDate.Size = New System.Drawing.Size(69, 23)
        Me.cmdPRAnyDate.TabIndex = 34
        Me.cmdPRAnyDate.Text = "Any date"
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.SystemColors.Control
        Me.Label8.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label8.Location = New System.Drawing.Point(14, 62)
        Me.Label8.Name = "Label8"
        Me.Label8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label8.Size = New System.Drawing.Size(136, 17)
        Me.Label8.TabIndex = 33
        Me.Label8.Text = "and Donor or Customer ID"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtPRContactID
        '
        Me.txtPRContactID.AcceptsReturn = True
        Me.txtPRContactID.BackColor = System.Drawing.SystemColors.Window
        Me.txtPRContactID.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtPRContactID.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPRContactID.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtPRContactID.Location = New System.Drawing.Point(156, 59)
        Me.txtPRContactID.MaxLength = 0
        Me.txtPRContactID.Name = "txtPRContactID"
        Me.txtPRContactID.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtPRContactID.Size = New System.Drawing.Size(65, 20)
        Me.txtPRContactID.TabIndex = 32
        '
        'cmdPRRefresh
        '
        Me.cmdPRRefresh.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPRRefresh.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdPRRefresh.Location = New System.Drawing.Point(404, 69)
        Me.cmdPRRefresh.Name = "cmdPRRefresh"
        Me.cmdPRRefresh.Size = New System.Drawing.Size(77, 23)
        Me.cmdPRRefresh.TabIndex = 31
        Me.cmdPRRefresh.Text = "Refresh"
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.SystemColors.Control
        Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(375, 39)
        Me.Label6.Name = "Label6"
        Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label6.Size = New System.Drawing.Size(92, 17)
        Me.Label6.TabIndex = 30
        Me.Label6.Text = "and"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtPRAmountEnd
        '
        Me.txtPRAmountEnd.AcceptsReturn = True
        Me.txtPRAmountEnd.BackColor = System.Drawing.SystemColors.Window
        Me.txtPRAmountEnd.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtPRAmountEnd.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPRAmountEnd.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtPRAmountEnd.Location = New System.Drawing.Point(473, 36)
        Me.txtPRAmountEnd.MaxLength = 0
        Me.txtPRAmountEnd.Name = "txtPRAmountEnd"
        Me.txtPRAmountEnd.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtPRAmountEnd.Size = New System.Drawing.Size(77, 20)
        Me.txtPRAmountEnd.TabIndex = 29
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.SystemColors.Control
        Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(375, 13)
        Me.Label7.Name = "Label7"
        Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label7.Size = New System.Drawing.Size(92, 17)
        Me.Label7.TabIndex = 28
        Me.Label7.Text = "Amount between"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtPRAmountStart
        '
        Me.txtPRAmountStart.AcceptsReturn = True
        Me.txtPRAmountStart.BackColor = System.Drawing.SystemColors.Window
        Me.txtPRAmountStart.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtPRAmountStart.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPRAmountStart.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtPRAmountStart.Location = New System.Drawing.Point(473, 10)
        Me.txtPRAmountStart.MaxLength = 0
        Me.txtPRAmountStart.Name = "txtPRAmountStart"
        Me.txtPRAmountStart.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtPRAmountStart.Size = New System.Drawing.Size(77, 20)
        Me.txtPRAmountStart.TabIndex = 27
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(252, 39)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(37, 17)
        Me.Label5.TabIndex = 26
        Me.Label5.Text = "and"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtPRCheckNoEnd
        '
        Me.txtPRCheckNoEnd.AcceptsReturn = True
        Me.txtPRCheckNoEnd.BackColor = System.Drawing.SystemColors.Window
        Me.txtPRCheckNoEnd.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtPRCheckNoEnd.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPRCheckNoEnd.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtPRCheckNoEnd.Location = New System.Drawing.Point(294, 36)
        Me.txtPRCheckNoEnd.MaxLength = 0
        Me.txtPRCheckNoEnd.Name = "txtPRCheckNoEnd"
        Me.txtPRCheckNoEnd.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtPRCheckNoEnd.Size = New System.Drawing.Size(82, 20)
        Me.txtPRCheckNoEnd.TabIndex = 25
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(185, 13)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(104, 17)
        Me.Label4.TabIndex = 24
        Me.Label4.Text = "Check No between"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtPRCheckNoStart
        '
        Me.txtPRCheckNoStart.AcceptsReturn = True
        Me.txtPRCheckNoStart.BackColor = System.Drawing.SystemColors.Window
        Me.txtPRCheckNoStart.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtPRCheckNoStart.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPRCheckNoStart.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtPRCheckNoStart.Location = New System.Drawing.Point(294, 10)
        Me.txtPRCheckNoStart.MaxLength = 0
        Me.txtPRCheckNoStart.Name = "txtPRCheckNoStart"
        Me.txtPRCheckNoStart.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtPRCheckNoStart.Size = New System.Drawing.Size(82, 20)
        Me.txtPRCheckNoStart.TabIndex = 23
        '
        'dtmPREnd
        '
        Me.dtmPREnd.HourFormat = VBP_Controls.ctlDateBox.HourFormatType.Format12Hour
        Me.dtmPREnd.Location = New System.Drawing.Point(63, 36)
        Me.dtmPREnd.MinuteChange = 0
        Me.dtmPREnd.MouseIcon = System.Windows.Forms.Cursors.IBeam
        Me.dtmPREnd.Name = "dtmPREnd"
        Me.dtmPREnd.SelLength = 0
        Me.dtmPREnd.SelStart = 0
        Me.dtmPREnd.SelText = ""
        Me.dtmPREnd.ShowCentury = True
        Me.dtmPREnd.ShowDateDrop = True
        Me.dtmPREnd.ShowSpinner = True
        Me.dtmPREnd.ShowTime = False
        Me.dtmPREnd.Size = New System.Drawing.Size(97, 20)
        Me.dtmPREnd.TabIndex = 21
        Me.dtmPREnd.ToolTip = ""
        Me.dtmPREnd.UseAMPM = False
        Me.dtmPREnd.Value = New Date(CType(0, Long))
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(26, 39)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(28, 17)
        Me.Label3.TabIndex = 22
        Me.Label3.Text = "and"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'dtmPRStart
        '
        Me.dtmPRStart.HourFormat = VBP_Controls.ctlDateBox.HourFormatType.Format12Hour
        Me.dtmPRStart.Location = New System.Drawing.Point(63, 10)
        Me.dtmPRStart.MinuteChange = 0
        Me.dtmPRStart.MouseIcon = System.Windows.Forms.Cursors.IBeam
        Me.dtmPRStart.Name = "dtmPRStart"
        Me.dtmPRStart.SelLength = 0
        Me.dtmPRStart.SelStart = 0
        Me.dtmPRStart.SelText = ""
        Me.dtmPRStart.ShowCentury = True
        Me.dtmPRStart.ShowDateDrop = True
        Me.dtmPRStart.ShowSpinner = True
        Me.dtmPRStart.ShowTime = False
        Me.dtmPRStart.Size = New System.Drawing.Size(97, 20)
        Me.dtmPRStart.TabIndex = 19
        Me.dtmPRStart.ToolTip = ""
        Me.dtmPRStart.UseAMPM = False
        Me.dtmPRStart.Value = New Date(CType(0, Long))
        '
        'lblStarting
        '
        Me.lblStarting.BackColor = System.Drawing.SystemColors.Control
        Me.lblStarting.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblStarting.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStarting.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblStarting.Location = New System.Drawing.Point(3, 13)
        Me.lblStarting.Name = "lblStarting"
        Me.lblStarting.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblStarting.Size = New System.Drawing.Size(54, 17)
        Me.lblStarting.TabIndex = 20
        Me.lblStarting.Text = "Between"
        Me.lblStarting.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cmdPRCancel
        '
        Me.cmdPRCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPRCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdPRCancel.Location = New System.Drawing.Point(296, 352)
        Me.cmdPRCancel.Name = "cmdPRCancel"
        Me.cmdPRCancel.Size = New System.Drawing.Size(100, 23)
        Me.cmdPRCancel.TabIndex = 7
        Me.cmdPRCancel.Text = "Cancel"
        '
        'cmdPRSelect
        '
        Me.cmdPRSelect.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdPRSelect.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPRSelect.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdPRSelect.Location = New System.Drawing.Point(156, 352)
        Me.cmdPRSelect.Name = "cmdPRSelect"
        Me.cmdPRSelect.Size = New System.Drawing.Size(117, 23)
        Me.cmdPRSelect.TabIndex = 6
        Me.cmdPRSelect.Text = "Edit Selected Item"
        '
        'lvwRemit
        '
        Me.lvwRemit.AllowColumnReorder = True
        Me.lvwRemit.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvwRemit.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.PRID, Me.PRDonerID, Me.PRDonorDisp, Me.PRDate, Me.PRCheckNo, Me.PRAmount})
        Me.lvwRemit.FullRowSelect = True
        Me.lvwRemit.GridLines = True
        Me.lvwRemit.Location = New System.Drawing.Point(7, 98)
        Me.lvwRemit.MultiSelect = False
        Me.lvwRemit.Name = "lvwRemit"
        Me.lvwRemit.Size = New System.Drawing.Size(551, 244)
        Me.lvwRemit.TabIndex = 3
        Me.lvwRemit.UseCompatibleStateImageBehavior = False
        Me.lvwRemit.View = System.Windows.Forms.View.Details
        '
        'PRID
        '
        Me.PRID.Tag = "PR_PaymentID"
        Me.PRID.Text = "Recpt ID"
        Me.PRID.Width = 55
        '
        'PRDonerID
        '
        Me.PRDonerID.Tag = "PR_DonorID"
        Me.PRDonerID.Text = "Donor ID"
        '
        'PRDonorDisp
        '
        Me.PRDonorDisp.Tag = "PR_DisplayName"
        Me.PRDonorDisp.Text = "Donor Display Name"
        Me.PRDonorDisp.Width = 180
        '
        'PRDate
        '
        Me.PRDate.Tag = "PR_PaymentDate^date"
        Me.PRDate.Text = "Date"
        Me.PRDate.Width = 75
        '
        'PRCheckNo
        '
        Me.PRCheckNo.Tag = "PR_PaymentReference"
        Me.PRCheckNo.Text = "Check #"
        Me.PRCheckNo.Width = 80
        '
        'PRAmount
        '
        Me.PRAmount.Tag = "PR_PaymentTotalAmount^cur"
        Me.PRAmount.Text = "Amount"
        Me.PRAmount.Width = 80
        '
        'TSheetsNotify
        '
        Me.TSheetsNotify.Controls.Add(Me.cmdTSNCancel)
        Me.TSheetsNotify.Controls.Add(Me.fraTSNWhen)
        Me.TSheetsNotify.Controls.Add(Me.lblTSNStatus)
        Me.TSheetsNotify.Controls.Add(Me.lvwPickTSNotify)
        Me.TSheetsNotify.Controls.Add(Me.cmdTSNGo)
        Me.TSheetsNotify.Controls.Add(Me.cmdTSNotifyNoneSelect)
        Me.TSheetsNotify.Controls.Add(Me.cmdTSNotifyAllSelect)
        Me.TSheetsNotify.Controls.Add(Me.Label11)
        Me.TSheetsNotify.Controls.Add(Me.txtTSNText)
        Me.TSheetsNotify.Controls.Add(Me.Label10)
        Me.TSheetsNotify.Location = New System.Drawing.Point(4, 22)
        Me.TSheetsNotify.Name = "TSheetsNotify"
        Me.TSheetsNotify.Padding = New System.Windows.Forms.Padding(3)
        Me.TSheetsNotify.Size = New System.Drawing.Size(572, 432)
        Me.TSheetsNotify.TabIndex = 4
        Me.TSheetsNotify.Text = "TSNotify"
        Me.TSheetsNotify.UseVisualStyleBackColor = True
        '
        'cmdTSNCancel
        '
        Me.cmdTSNCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdTSNCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdTSNCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdTSNCancel.Location = New System.Drawing.Point(473, 340)
        Me.cmdTSNCancel.Name = "cmdTSNCancel"
        Me.cmdTSNCancel.Size = New System.Drawing.Size(73, 23)
        Me.cmdTSNCancel.TabIndex = 88
        Me.cmdTSNCancel.Text = "Cancel"
        '
        'fraTSNWhen
        '
        Me.fraTSNWhen.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.fraTSNWhen.Controls.Add(Me.Label18)
        Me.fraTSNWhen.Controls.Add(Me.dtmTSNWhenTime)
        Me.fraTSNWhen.Controls.Add(Me.dtmTSNWhenDate)
        Me.fraTSNWhen.Controls.Add(Me.rbTSNWhenLater)
        Me.fraTSNWhen.Controls.Add(Me.rbTSNWhenNow)
        Me.fraTSNWhen.Location = New System.Drawing.Point(22, 220)
        Me.fraTSNWhen.Name = "fraTSNWhen"
        Me.fraTSNWhen.Size = New System.Drawing.Size(524, 40)
        Me.fraTSNWhen.TabIndex = 87
        Me.fraTSNWhen.TabStop = False
        Me.fraTSNWhen.Text = "When to Send"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.Location = New System.Drawing.Point(268, 17)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(17, 15)
        Me.Label18.TabIndex = 52
        Me.Label18.Text = "at"
        '
        'dtmTSNWhenTime
        '
        Me.dtmTSNWhenTime.CustomFormat = "hh:mm tt"
        Me.dtmTSNWhenTime.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtmTSNWhenTime.Location = New System.Drawing.Point(291, 17)
        Me.dtmTSNWhenTime.MinDate = New Date(2015, 7, 11, 0, 0, 0, 0)
        Me.dtmTSNWhenTime.Name = "dtmTSNWhenTime"
        Me.dtmTSNWhenTime.ShowUpDown = True
        Me.dtmTSNWhenTime.Size = New System.Drawing.Size(70, 20)
        Me.dtmTSNWhenTime.TabIndex = 3
        '
        'dtmTSNWhenDate
        '
        Me.dtmTSNWhenDate.CustomFormat = "MM/dd/yy"
        Me.dtmTSNWhenDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtmTSNWhenDate.Location = New System.Drawing.Point(193, 17)
        Me.dtmTSNWhenDate.MinDate = New Date(2015, 7, 11, 0, 0, 0, 0)
        Me.dtmTSNWhenDate.Name = "dtmTSNWhenDate"
        Me.dtmTSNWhenDate.Size = New System.Drawing.Size(69, 20)
        Me.dtmTSNWhenDate.TabIndex = 2
        '
        'rbTSNWhenLater
        '
        Me.rbTSNWhenLater.AutoSize = True
        Me.rbTSNWhenLater.Location = New System.Drawing.Point(120, 17)
        Me.rbTSNWhenLater.Name = "rbTSNWhenLater"
        Me.rbTSNWhenLater.Size = New System.Drawing.Size(70, 17)
        Me.rbTSNWhenLater.TabIndex = 1
        Me.rbTSNWhenLater.TabStop = True
        Me.rbTSNWhenLater.Text = "Later, on:"
        Me.rbTSNWhenLater.UseVisualStyleBackColor = True
        '
        'rbTSNWhenNow
        '
        Me.rbTSNWhenNow.AutoSize = True
        Me.rbTSNWhenNow.Location = New System.Drawing.Point(47, 17)
        Me.rbTSNWhenNow.Name = "rbTSNWhenNow"
        Me.rbTSNWhenNow.Size = New System.Drawing.Size(47, 17)
        Me.rbTSNWhenNow.TabIndex = 0
        Me.rbTSNWhenNow.TabStop = True
        Me.rbTSNWhenNow.Text = "Now"
        Me.rbTSNWhenNow.UseVisualStyleBackColor = True
        '
        'lblTSNStatus
        '
        Me.lblTSNStatus.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblTSNStatus.AutoSize = True
        Me.lblTSNStatus.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTSNStatus.Location = New System.Drawing.Point(206, 366)
        Me.lblTSNStatus.Name = "lblTSNStatus"
        Me.lblTSNStatus.Size = New System.Drawing.Size(78, 15)
        Me.lblTSNStatus.TabIndex = 86
        Me.lblTSNStatus.Text = "lblTSNStatus"
        Me.lblTSNStatus.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.lblTSNStatus.Visible = False
        '
        'lvwPickTSNotify
        '
        Me.lvwPickTSNotify.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvwPickTSNotify.CheckBoxes = True
        Me.lvwPickTSNotify.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader16, Me.ColumnHeader17, Me.ColumnHeader18, Me.ColumnHeader19, Me.ColumnHeader20, Me.ColumnHeader21})
        Me.lvwPickTSNotify.FullRowSelect = True
        Me.lvwPickTSNotify.GridLines = True
        ListViewItem4.StateImageIndex = 0
        Me.lvwPickTSNotify.Items.AddRange(New System.Windows.Forms.ListViewItem() {ListViewItem4})
        Me.lvwPickTSNotify.Location = New System.Drawing.Point(22, 35)
        Me.lvwPickTSNotify.MultiSelect = False
        Me.lvwPickTSNotify.Name = "lvwPickTSNotify"
        Me.lvwPickTSNotify.Size = New System.Drawing.Size(524, 179)
        Me.lvwPickTSNotify.TabIndex = 85
        Me.lvwPickTSNotify.UseCompatibleStateImageBehavior = False
        Me.lvwPickTSNotify.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader16
        '
        Me.ColumnHeader16.Text = "ID"
        '
        'ColumnHeader17
        '
        Me.ColumnHeader17.Text = "Display Name"
        '
        'ColumnHeader18
        '
        Me.ColumnHeader18.Text = "Zip"
        '
        'ColumnHeader19
        '
        Me.ColumnHeader19.Text = "City"
        '
        'ColumnHeader20
        '
        Me.ColumnHeader20.Text = "Phone"
        '
        'ColumnHeader21
        '
        Me.ColumnHeader21.Text = "Company Name"
        '
        'cmdTSNGo
        '
        Me.cmdTSNGo.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdTSNGo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdTSNGo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdTSNGo.Location = New System.Drawing.Point(189, 340)
        Me.cmdTSNGo.Name = "cmdTSNGo"
        Me.cmdTSNGo.Size = New System.Drawing.Size(194, 23)
        Me.cmdTSNGo.TabIndex = 54
        Me.cmdTSNGo.Text = "Send Notification to Selected Users"
        '
        'cmdTSNotifyNoneSelect
        '
        Me.cmdTSNotifyNoneSelect.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdTSNotifyNoneSelect.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdTSNotifyNoneSelect.Location = New System.Drawing.Point(440, 12)
        Me.cmdTSNotifyNoneSelect.Name = "cmdTSNotifyNoneSelect"
        Me.cmdTSNotifyNoneSelect.Size = New System.Drawing.Size(77, 20)
        Me.cmdTSNotifyNoneSelect.TabIndex = 53
        Me.cmdTSNotifyNoneSelect.Text = "Unselect All"
        '
        'cmdTSNotifyAllSelect
        '
        Me.cmdTSNotifyAllSelect.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdTSNotifyAllSelect.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdTSNotifyAllSelect.Location = New System.Drawing.Point(357, 12)
        Me.cmdTSNotifyAllSelect.Name = "cmdTSNotifyAllSelect"
        Me.cmdTSNotifyAllSelect.Size = New System.Drawing.Size(77, 20)
        Me.cmdTSNotifyAllSelect.TabIndex = 52
        Me.cmdTSNotifyAllSelect.Text = "Select All"
        '
        'Label11
        '
        Me.Label11.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(22, 263)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(94, 15)
        Me.Label11.TabIndex = 51
        Me.Label11.Text = "Notification Text"
        '
        'txtTSNText
        '
        Me.txtTSNText.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtTSNText.Location = New System.Drawing.Point(22, 281)
        Me.txtTSNText.Multiline = True
        Me.txtTSNText.Name = "txtTSNText"
        Me.txtTSNText.Size = New System.Drawing.Size(524, 51)
        Me.txtTSNText.TabIndex = 50
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(22, 17)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(183, 15)
        Me.Label10.TabIndex = 49
        Me.Label10.Text = "Select Users in TSheets to Notify"
        '
        'TSSynch
        '
        Me.TSSynch.Controls.Add(Me.fraTSSAll)
        Me.TSSynch.Location = New System.Drawing.Point(4, 22)
        Me.TSSynch.Name = "TSSynch"
        Me.TSSynch.Padding = New System.Windows.Forms.Padding(3)
        Me.TSSynch.Size = New System.Drawing.Size(572, 432)
        Me.TSSynch.TabIndex = 5
        Me.TSSynch.Text = "TSSynch"
        Me.TSSynch.UseVisualStyleBackColor = True
        '
        'fraTSSAll
        '
        Me.fraTSSAll.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.fraTSSAll.BackColor = System.Drawing.Color.Transparent
        Me.fraTSSAll.Controls.Add(Me.Label13)
        Me.fraTSSAll.Controls.Add(Me.fraTSSUsers)
        Me.fraTSSAll.Controls.Add(Me.cmdTSSCancel)
        Me.fraTSSAll.Controls.Add(Me.lblTSExportProcessing)
        Me.fraTSSAll.Controls.Add(Me.cboSort)
        Me.fraTSSAll.Controls.Add(Me.chkExclude)
        Me.fraTSSAll.Controls.Add(Me.Label15)
        Me.fraTSSAll.Controls.Add(Me.cmdTSExportData)
        Me.fraTSSAll.Controls.Add(Me.chkTSExportServiceItems)
        Me.fraTSSAll.Controls.Add(Me.chkTSExportProjects)
        Me.fraTSSAll.Controls.Add(Me.chkTSExportContacts)
        Me.fraTSSAll.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraTSSAll.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraTSSAll.Location = New System.Drawing.Point(12, 0)
        Me.fraTSSAll.Name = "fraTSSAll"
        Me.fraTSSAll.Padding = New System.Windows.Forms.Padding(0)
        Me.fraTSSAll.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraTSSAll.Size = New System.Drawing.Size(544, 429)
        Me.fraTSSAll.TabIndex = 79
        Me.fraTSSAll.TabStop = False
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(60, 82)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(284, 13)
        Me.Label13.TabIndex = 94
        Me.Label13.Text = "(Ensure Advanced Tracking add-on is installed in TSheets)"
        '
        'fraTSSUsers
        '
        Me.fraTSSUsers.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.fraTSSUsers.Controls.Add(Me.cmdTSSynchNoneSelect)
        Me.fraTSSUsers.Controls.Add(Me.cmdTSSynchAllSelect)
        Me.fraTSSUsers.Controls.Add(Me.lvwPickTSSynch)
        Me.fraTSSUsers.Controls.Add(Me.Label14)
        Me.fraTSSUsers.Controls.Add(Me.chkTSExportUsers)
        Me.fraTSSUsers.Location = New System.Drawing.Point(18, 108)
        Me.fraTSSUsers.Name = "fraTSSUsers"
        Me.fraTSSUsers.Size = New System.Drawing.Size(514, 267)
        Me.fraTSSUsers.TabIndex = 93
        Me.fraTSSUsers.TabStop = False
        Me.fraTSSUsers.Text = "Export Users"
        '
        'cmdTSSynchNoneSelect
        '
        Me.cmdTSSynchNoneSelect.BackColor = System.Drawing.SystemColors.Control
        Me.cmdTSSynchNoneSelect.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdTSSynchNoneSelect.Enabled = False
        Me.cmdTSSynchNoneSelect.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdTSSynchNoneSelect.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdTSSynchNoneSelect.Location = New System.Drawing.Point(420, 39)
        Me.cmdTSSynchNoneSelect.Name = "cmdTSSynchNoneSelect"
        Me.cmdTSSynchNoneSelect.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdTSSynchNoneSelect.Size = New System.Drawing.Size(76, 21)
        Me.cmdTSSynchNoneSelect.TabIndex = 92
        Me.cmdTSSynchNoneSelect.Text = "&Unselect All"
        Me.cmdTSSynchNoneSelect.UseVisualStyleBackColor = True
        '
        'cmdTSSynchAllSelect
        '
        Me.cmdTSSynchAllSelect.BackColor = System.Drawing.SystemColors.Control
        Me.cmdTSSynchAllSelect.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdTSSynchAllSelect.Enabled = False
        Me.cmdTSSynchAllSelect.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdTSSynchAllSelect.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdTSSynchAllSelect.Location = New System.Drawing.Point(338, 39)
        Me.cmdTSSynchAllSelect.Name = "cmdTSSynchAllSelect"
        Me.cmdTSSynchAllSelect.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdTSSynchAllSelect.Size = New System.Drawing.Size(76, 21)
        Me.cmdTSSynchAllSelect.TabIndex = 91
        Me.cmdTSSynchAllSelect.Text = "&Select All"
        Me.cmdTSSynchAllSelect.UseVisualStyleBackColor = True
        '
        'lvwPickTSSynch
        '
        Me.lvwPickTSSynch.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvwPickTSSynch.CheckBoxes = True
        Me.lvwPickTSSynch.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader10, Me.ColumnHeader11, Me.ColumnHeader12, Me.ColumnHeader13, Me.ColumnHeader14, Me.ColumnHeader15})
        Me.lvwPickTSSynch.Enabled = False
        Me.lvwPickTSSynch.FullRowSelect = True
        Me.lvwPickTSSynch.GridLines = True
        ListViewItem5.StateImageIndex = 0
        Me.lvwPickTSSynch.Items.AddRange(New System.Windows.Forms.ListViewItem() {ListViewItem5})
        Me.lvwPickTSSynch.Location = New System.Drawing.Point(26, 63)
        Me.lvwPickTSSynch.MultiSelect = False
        Me.lvwPickTSSynch.Name = "lvwPickTSSynch"
        Me.lvwPickTSSynch.Size = New System.Drawing.Size(470, 245)
        Me.lvwPickTSSynch.TabIndex = 90
        Me.lvwPickTSSynch.UseCompatibleStateImageBehavior = False
        Me.lvwPickTSSynch.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader10
        '
        Me.ColumnHeader10.Text = "ID"
        '
        'ColumnHeader11
        '
        Me.ColumnHeader11.Text = "Display Name"
        '
        'ColumnHeader12
        '
        Me.ColumnHeader12.Text = "Zip"
        '
        'ColumnHeader13
        '
        Me.ColumnHeader13.Text = "City"
        '
        'ColumnHeader14
        '
        Me.ColumnHeader14.Text = "Phone"
        '
        'ColumnHeader15
        '
        Me.ColumnHeader15.Text = "Company Name"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.Location = New System.Drawing.Point(24, 45)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(178, 15)
        Me.Label14.TabIndex = 89
        Me.Label14.Text = "Results users eligible for export"
        '
        'chkTSExportUsers
        '
        Me.chkTSExportUsers.AutoSize = True
        Me.chkTSExportUsers.Location = New System.Drawing.Point(3, 19)
        Me.chkTSExportUsers.Name = "chkTSExportUsers"
        Me.chkTSExportUsers.Size = New System.Drawing.Size(271, 17)
        Me.chkTSExportUsers.TabIndex = 88
        Me.chkTSExportUsers.Text = "Export the Results Users selected below to TSheets"
        Me.chkTSExportUsers.UseVisualStyleBackColor = True
        '
        'cmdTSSCancel
        '
        Me.cmdTSSCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdTSSCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdTSSCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdTSSCancel.Location = New System.Drawing.Point(446, 381)
        Me.cmdTSSCancel.Name = "cmdTSSCancel"
        Me.cmdTSSCancel.Size = New System.Drawing.Size(68, 23)
        Me.cmdTSSCancel.TabIndex = 92
        Me.cmdTSSCancel.Text = "Cancel"
        '
        'lblTSExportProcessing
        '
        Me.lblTSExportProcessing.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblTSExportProcessing.AutoSize = True
        Me.lblTSExportProcessing.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTSExportProcessing.Location = New System.Drawing.Point(153, 407)
        Me.lblTSExportProcessing.Name = "lblTSExportProcessing"
        Me.lblTSExportProcessing.Size = New System.Drawing.Size(182, 15)
        Me.lblTSExportProcessing.TabIndex = 91
        Me.lblTSExportProcessing.Text = "Results Users not yet in TSheets"
        Me.lblTSExportProcessing.Visible = False
        '
        'cboSort
        '
        Me.cboSort.BackColor = System.Drawing.SystemColors.Window
        Me.cboSort.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboSort.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSort.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboSort.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboSort.Items.AddRange(New Object() {"Display Name          DisplayName            ", "Results ID               ContactID", "Date Updated         UpdatedOn"})
        Me.cboSort.Location = New System.Drawing.Point(402, 49)
        Me.cboSort.Name = "cboSort"
        Me.cboSort.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboSort.Size = New System.Drawing.Size(61, 21)
        Me.cboSort.TabIndex = 89
        Me.cboSort.Visible = False
        '
        'chkExclude
        '
        Me.chkExclude.BackColor = System.Drawing.SystemColors.Control
        Me.chkExclude.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkExclude.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkExclude.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkExclude.Location = New System.Drawing.Point(402, 72)
        Me.chkExclude.Name = "chkExclude"
        Me.chkExclude.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkExclude.Size = New System.Drawing.Size(72, 20)
        Me.chkExclude.TabIndex = 88
        Me.chkExclude.Text = "Exclude records already exported"
        Me.chkExclude.UseVisualStyleBackColor = True
        Me.chkExclude.Visible = False
        '
        'Label15
        '
        Me.Label15.BackColor = System.Drawing.SystemColors.Control
        Me.Label15.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label15.Location = New System.Drawing.Point(399, 29)
        Me.Label15.Name = "Label15"
        Me.Label15.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label15.Size = New System.Drawing.Size(46, 17)
        Me.Label15.TabIndex = 90
        Me.Label15.Text = "Sort By"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.Label15.Visible = False
        '
        'cmdTSExportData
        '
        Me.cmdTSExportData.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdTSExportData.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdTSExportData.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdTSExportData.Location = New System.Drawing.Point(132, 381)
        Me.cmdTSExportData.Name = "cmdTSExportData"
        Me.cmdTSExportData.Size = New System.Drawing.Size(224, 23)
        Me.cmdTSExportData.TabIndex = 65
        Me.cmdTSExportData.Text = "Export Data to TSheets"
        '
        'chkTSExportServiceItems
        '
        Me.chkTSExportServiceItems.AutoSize = True
        Me.chkTSExportServiceItems.Enabled = False
        Me.chkTSExportServiceItems.Location = New System.Drawing.Point(21, 62)
        Me.chkTSExportServiceItems.Name = "chkTSExportServiceItems"
        Me.chkTSExportServiceItems.Size = New System.Drawing.Size(265, 17)
        Me.chkTSExportServiceItems.TabIndex = 4
        Me.chkTSExportServiceItems.Text = "Export the List of Results Service Items to TSheets"
        Me.chkTSExportServiceItems.UseVisualStyleBackColor = True
        '
        'chkTSExportProjects
        '
        Me.chkTSExportProjects.AutoSize = True
        Me.chkTSExportProjects.Enabled = False
        Me.chkTSExportProjects.Location = New System.Drawing.Point(42, 39)
        Me.chkTSExportProjects.Name = "chkTSExportProjects"
        Me.chkTSExportProjects.Size = New System.Drawing.Size(239, 17)
        Me.chkTSExportProjects.TabIndex = 3
        Me.chkTSExportProjects.Text = "Export the List of Results Projects to TSheets"
        Me.chkTSExportProjects.UseVisualStyleBackColor = True
        '
        'chkTSExportContacts
        '
        Me.chkTSExportContacts.AutoSize = True
        Me.chkTSExportContacts.Location = New System.Drawing.Point(21, 16)
        Me.chkTSExportContacts.Name = "chkTSExportContacts"
        Me.chkTSExportContacts.Size = New System.Drawing.Size(314, 17)
        Me.chkTSExportContacts.TabIndex = 2
        Me.chkTSExportContacts.Text = "Export the List of Results / QuickBooks Customer to TSheets"
        Me.chkTSExportContacts.UseVisualStyleBackColor = True
        '
        'TmpltDate
        '
        Me.TmpltDate.Controls.Add(Me.fraTemplateDate)
        Me.TmpltDate.Location = New System.Drawing.Point(4, 22)
        Me.TmpltDate.Name = "TmpltDate"
        Me.TmpltDate.Padding = New System.Windows.Forms.Padding(3)
        Me.TmpltDate.Size = New System.Drawing.Size(572, 432)
        Me.TmpltDate.TabIndex = 6
        Me.TmpltDate.Text = "TmpltDate"
        Me.TmpltDate.UseVisualStyleBackColor = True
        '
        'fraTemplateDate
        '
        Me.fraTemplateDate.Controls.Add(Me.cmdTmpltCancel)
        Me.fraTemplateDate.Controls.Add(Me.cmdTmpltGo)
        Me.fraTemplateDate.Controls.Add(Me.lblTmplt)
        Me.fraTemplateDate.Controls.Add(Me.cboTmplt)
        Me.fraTemplateDate.Controls.Add(Me.cmdTmpltAnyDate)
        Me.fraTemplateDate.Controls.Add(Me.dteTmpltEnd)
        Me.fraTemplateDate.Controls.Add(Me.Label16)
        Me.fraTemplateDate.Controls.Add(Me.dteTmpltStart)
        Me.fraTemplateDate.Controls.Add(Me.Label17)
        Me.fraTemplateDate.Location = New System.Drawing.Point(43, 43)
        Me.fraTemplateDate.Name = "fraTemplateDate"
        Me.fraTemplateDate.Size = New System.Drawing.Size(461, 165)
        Me.fraTemplateDate.TabIndex = 0
        Me.fraTemplateDate.TabStop = False
        Me.fraTemplateDate.Text = "Date and Template Selection"
        '
        'cmdTmpltCancel
        '
        Me.cmdTmpltCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdTmpltCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdTmpltCancel.Location = New System.Drawing.Point(362, 122)
        Me.cmdTmpltCancel.Name = "cmdTmpltCancel"
        Me.cmdTmpltCancel.Size = New System.Drawing.Size(68, 23)
        Me.cmdTmpltCancel.TabIndex = 44
        Me.cmdTmpltCancel.Text = "Cancel"
        '
        'cmdTmpltGo
        '
        Me.cmdTmpltGo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdTmpltGo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdTmpltGo.Location = New System.Drawing.Point(172, 122)
        Me.cmdTmpltGo.Name = "cmdTmpltGo"
        Me.cmdTmpltGo.Size = New System.Drawing.Size(92, 23)
        Me.cmdTmpltGo.TabIndex = 43
        Me.cmdTmpltGo.Text = "Continue"
        '
        'lblTmplt
        '
        Me.lblTmplt.BackColor = System.Drawing.SystemColors.Control
        Me.lblTmplt.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTmplt.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTmplt.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTmplt.Location = New System.Drawing.Point(43, 64)
        Me.lblTmplt.Name = "lblTmplt"
        Me.lblTmplt.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTmplt.Size = New System.Drawing.Size(148, 17)
        Me.lblTmplt.TabIndex = 42
        Me.lblTmplt.Text = "QB Template Selection"
        Me.lblTmplt.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboTmplt
        '
        Me.cboTmplt.FormattingEnabled = True
        Me.cboTmplt.Location = New System.Drawing.Point(46, 84)
        Me.cboTmplt.Name = "cboTmplt"
        Me.cboTmplt.Size = New System.Drawing.Size(228, 21)
        Me.cboTmplt.TabIndex = 41
        '
        'cmdTmpltAnyDate
        '
        Me.cmdTmpltAnyDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdTmpltAnyDate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdTmpltAnyDate.Location = New System.Drawing.Point(351, 31)
        Me.cmdTmpltAnyDate.Name = "cmdTmpltAnyDate"
        Me.cmdTmpltAnyDate.Size = New System.Drawing.Size(69, 23)
        Me.cmdTmpltAnyDate.TabIndex = 39
        Me.cmdTmpltAnyDate.Text = "All dates"
        Me.cmdTmpltAnyDate.Visible = False
        '
        'dteTmpltEnd
        '
        Me.dteTmpltEnd.HourFormat = VBP_Controls.ctlDateBox.HourFormatType.Format12Hour
        Me.dteTmpltEnd.Location = New System.Drawing.Point(244, 32)
        Me.dteTmpltEnd.MinuteChange = 0
        Me.dteTmpltEnd.MouseIcon = System.Windows.Forms.Cursors.IBeam
        Me.dteTmpltEnd.Name = "dteTmpltEnd"
        Me.dteTmpltEnd.SelLength = 0
        Me.dteTmpltEnd.SelStart = 0
        Me.dteTmpltEnd.SelText = ""
        Me.dteTmpltEnd.ShowCentury = True
        Me.dteTmpltEnd.ShowDateDrop = True
        Me.dteTmpltEnd.ShowSpinner = True
        Me.dteTmpltEnd.ShowTime = False
        Me.dteTmpltEnd.Size = New System.Drawing.Size(97, 20)
        Me.dteTmpltEnd.TabIndex = 37
        Me.dteTmpltEnd.ToolTip = ""
        Me.dteTmpltEnd.UseAMPM = False
        Me.dteTmpltEnd.Value = New Date(CType(0, Long))
        '
        'Label16
        '
        Me.Label16.BackColor = System.Drawing.SystemColors.Control
        Me.Label16.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label16.Location = New System.Drawing.Point(210, 33)
        Me.Label16.Name = "Label16"
        Me.Label16.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label16.Size = New System.Drawing.Size(28, 17)
        Me.Label16.TabIndex = 38
        Me.Label16.Text = "To"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'dteTmpltStart
        '
        Me.dteTmpltStart.HourFormat = VBP_Controls.ctlDateBox.HourFormatType.Format12Hour
        Me.dteTmpltStart.Location = New System.Drawing.Point(107, 32)
        Me.dteTmpltStart.MinuteChange = 0
        Me.dteTmpltStart.MouseIcon = System.Windows.Forms.Cursors.IBeam
        Me.dteTmpltStart.Name = "dteTmpltStart"
        Me.dteTmpltStart.SelLength = 0
        Me.dteTmpltStart.SelStart = 0
        Me.dteTmpltStart.SelText = ""
        Me.dteTmpltStart.ShowCentury = True
        Me.dteTmpltStart.ShowDateDrop = True
        Me.dteTmpltStart.ShowSpinner = True
        Me.dteTmpltStart.ShowTime = False
        Me.dteTmpltStart.Size = New System.Drawing.Size(97, 20)
        Me.dteTmpltStart.TabIndex = 35
        Me.dteTmpltStart.ToolTip = ""
        Me.dteTmpltStart.UseAMPM = False
        Me.dteTmpltStart.Value = New Date(CType(0, Long))
        '
        'Label17
        '
        Me.Label17.BackColor = System.Drawing.SystemColors.Control
        Me.Label17.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label17.Location = New System.Drawing.Point(43, 35)
        Me.Label17.Name = "Label17"
        Me.Label17.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label17.Size = New System.Drawing.Size(58, 17)
        Me.Label17.TabIndex = 36
        Me.Label17.Text = "From"
        '
        'ActvSrch
        '
        Me.ActvSrch.Controls.Add(Me.fraActivitySearch)
        Me.ActvSrch.Location = New System.Drawing.Point(4, 22)
        Me.ActvSrch.Name = "ActvSrch"
        Me.ActvSrch.Padding = New System.Windows.Forms.Padding(3)
        Me.ActvSrch.Size = New System.Drawing.Size(572, 432)
        Me.ActvSrch.TabIndex = 7
        Me.ActvSrch.Text = "ActvSrch"
        Me.ActvSrch.UseVisualStyleBackColor = True
        '
        'fraActivitySearch
        '
        Me.fraActivitySearch.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.fraActivitySearch.Controls.Add(Me.Label12)
        Me.fraActivitySearch.Controls.Add(Me.GroupBox1)
        Me.fraActivitySearch.Controls.Add(Me.Button1)
        Me.fraActivitySearch.Controls.Add(Me.Button2)
        Me.fraActivitySearch.Controls.Add(Me.cboActivityType)
        Me.fraActivitySearch.Controls.Add(Me._Label_4)
        Me.fraActivitySearch.Controls.Add(Me.optGrpSrchInclude)
        Me.fraActivitySearch.Controls.Add(Me.optGrpSrchExclude)
        Me.fraActivitySearch.Controls.Add(Me.dtmActvStartsAfter)
        Me.fraActivitySearch.Controls.Add(Me.dtmActvEndsBefore)
        Me.fraActivitySearch.Controls.Add(Me.Label40)
        Me.fraActivitySearch.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraActivitySearch.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraActivitySearch.Location = New System.Drawing.Point(18, 36)
        Me.fraActivitySearch.Name = "fraActivitySearch"
        Me.fraActivitySearch.Padding = New System.Windows.Forms.Padding(0)
        Me.fraActivitySearch.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraActivitySearch.Size = New System.Drawing.Size(533, 176)
        Me.fraActivitySearch.TabIndex = 18
        Me.fraActivitySearch.TabStop = False
        Me.fraActivitySearch.Text = "Activity Selection"
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.SystemColors.Window
        Me.Label12.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label12.Location = New System.Drawing.Point(341, 18)
        Me.Label12.Name = "Label12"
        Me.Label12.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label12.Size = New System.Drawing.Size(44, 18)
        Me.Label12.TabIndex = 130
        Me.Label12.Text = "Before:"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.RadioButton3)
        Me.GroupBox1.Controls.Add(Me.RadioButton2)
        Me.GroupBox1.Controls.Add(Me.RadioButton1)
        Me.GroupBox1.Location = New System.Drawing.Point(181, 44)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(333, 38)
        Me.GroupBox1.TabIndex = 129
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Completed"
        '
        'RadioButton3
        '
        Me.RadioButton3.BackColor = System.Drawing.SystemColors.Window
        Me.RadioButton3.Cursor = System.Windows.Forms.Cursors.Default
        Me.RadioButton3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RadioButton3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.RadioButton3.Location = New System.Drawing.Point(229, 9)
        Me.RadioButton3.Name = "RadioButton3"
        Me.RadioButton3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.RadioButton3.Size = New System.Drawing.Size(77, 21)
        Me.RadioButton3.TabIndex = 21
        Me.RadioButton3.TabStop = True
        Me.RadioButton3.Text = "Don't care"
        Me.RadioButton3.UseVisualStyleBackColor = False
        '
        'RadioButton2
        '
        Me.RadioButton2.BackColor = System.Drawing.SystemColors.Window
        Me.RadioButton2.Cursor = System.Windows.Forms.Cursors.Default
        Me.RadioButton2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RadioButton2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.RadioButton2.Location = New System.Drawing.Point(101, 9)
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.RadioButton2.Size = New System.Drawing.Size(124, 21)
        Me.RadioButton2.TabIndex = 20
        Me.RadioButton2.TabStop = True
        Me.RadioButton2.Text = "Only Not Completed"
        Me.RadioButton2.UseVisualStyleBackColor = False
        '
        'RadioButton1
        '
        Me.RadioButton1.BackColor = System.Drawing.SystemColors.Window
        Me.RadioButton1.Cursor = System.Windows.Forms.Cursors.Default
        Me.RadioButton1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RadioButton1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.RadioButton1.Location = New System.Drawing.Point(6, 11)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.RadioButton1.Size = New System.Drawing.Size(104, 21)
        Me.RadioButton1.TabIndex = 19
        Me.RadioButton1.TabStop = True
        Me.RadioButton1.Text = "Only Completed"
        Me.RadioButton1.UseVisualStyleBackColor = False
        '
        'Button1
        '
        Me.Button1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Button1.Location = New System.Drawing.Point(361, 139)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(68, 23)
        Me.Button1.TabIndex = 128
        Me.Button1.Text = "Cancel"
        '
        'Button2
        '
        Me.Button2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Button2.Location = New System.Drawing.Point(171, 139)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(92, 23)
        Me.Button2.TabIndex = 127
        Me.Button2.Text = "Continue"
        '
        'cboActivityType
        '
        Appearance1.BackColor = System.Drawing.Color.White
        Me.cboActivityType.Appearance = Appearance1
        Me.cboActivityType.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.cboActivityType.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Me.cboActivityType.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.cboActivityType.DisplayLayout.MaxColScrollRegions = 1
        Me.cboActivityType.DisplayLayout.MaxRowScrollRegions = 1
        Me.cboActivityType.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.cboActivityType.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.cboActivityType.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect
        Me.cboActivityType.DisplayLayout.Override.CellPadding = 0
        Me.cboActivityType.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortSingle
        Me.cboActivityType.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.Standard
        Me.cboActivityType.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Me.cboActivityType.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.cboActivityType.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.cboActivityType.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.cboActivityType.DropDownStyle = Infragistics.Win.UltraWinGrid.UltraComboStyle.DropDownList
        Me.cboActivityType.Location = New System.Drawing.Point(258, 97)
        Me.cboActivityType.Name = "cboActivityType"
        Me.cboActivityType.Size = New System.Drawing.Size(256, 22)
        Me.cboActivityType.TabIndex = 125
        '
        '_Label_4
        '
        Me._Label_4.AutoSize = True
        Me._Label_4.BackColor = System.Drawing.Color.Transparent
        Me._Label_4.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label_4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Label_4.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Label_4.Location = New System.Drawing.Point(181, 103)
        Me._Label_4.Name = "_Label_4"
        Me._Label_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label_4.Size = New System.Drawing.Size(68, 13)
        Me._Label_4.TabIndex = 126
        Me._Label_4.Text = "Activity Type"
        '
        'optGrpSrchInclude
        '
        Me.optGrpSrchInclude.BackColor = System.Drawing.SystemColors.Window
        Me.optGrpSrchInclude.Checked = True
        Me.optGrpSrchInclude.Cursor = System.Windows.Forms.Cursors.Default
        Me.optGrpSrchInclude.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optGrpSrchInclude.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optGrpSrchInclude.Location = New System.Drawing.Point(8, 18)
        Me.optGrpSrchInclude.Name = "optGrpSrchInclude"
        Me.optGrpSrchInclude.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optGrpSrchInclude.Size = New System.Drawing.Size(153, 17)
        Me.optGrpSrchInclude.TabIndex = 19
        Me.optGrpSrchInclude.TabStop = True
        Me.optGrpSrchInclude.Text = "Include if Activities Found"
        Me.optGrpSrchInclude.UseVisualStyleBackColor = False
        '
        'optGrpSrchExclude
        '
        Me.optGrpSrchExclude.BackColor = System.Drawing.SystemColors.Window
        Me.optGrpSrchExclude.Cursor = System.Windows.Forms.Cursors.Default
        Me.optGrpSrchExclude.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optGrpSrchExclude.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optGrpSrchExclude.Location = New System.Drawing.Point(8, 40)
        Me.optGrpSrchExclude.Name = "optGrpSrchExclude"
        Me.optGrpSrchExclude.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optGrpSrchExclude.Size = New System.Drawing.Size(161, 17)
        Me.optGrpSrchExclude.TabIndex = 18
        Me.optGrpSrchExclude.TabStop = True
        Me.optGrpSrchExclude.Text = "Exclude if Activities Found"
        Me.optGrpSrchExclude.UseVisualStyleBackColor = False
        '
        'dtmActvStartsAfter
        '
        Me.dtmActvStartsAfter.HourFormat = VBP_Controls.ctlDateBox.HourFormatType.Format12Hour
        Me.dtmActvStartsAfter.Location = New System.Drawing.Point(251, 18)
        Me.dtmActvStartsAfter.MinuteChange = 0
        Me.dtmActvStartsAfter.MouseIcon = System.Windows.Forms.Cursors.IBeam
        Me.dtmActvStartsAfter.Name = "dtmActvStartsAfter"
        Me.dtmActvStartsAfter.SelLength = 0
        Me.dtmActvStartsAfter.SelStart = 0
        Me.dtmActvStartsAfter.SelText = ""
        Me.dtmActvStartsAfter.ShowCentury = True
        Me.dtmActvStartsAfter.ShowDateDrop = True
        Me.dtmActvStartsAfter.ShowSpinner = True
        Me.dtmActvStartsAfter.ShowTime = False
        Me.dtmActvStartsAfter.Size = New System.Drawing.Size(84, 20)
        Me.dtmActvStartsAfter.TabIndex = 20
        Me.dtmActvStartsAfter.ToolTip = ""
        Me.dtmActvStartsAfter.UseAMPM = False
        Me.dtmActvStartsAfter.Value = New Date(CType(0, Long))
        '
        'dtmActvEndsBefore
        '
        Me.dtmActvEndsBefore.HourFormat = VBP_Controls.ctlDateBox.HourFormatType.Format12Hour
        Me.dtmActvEndsBefore.Location = New System.Drawing.Point(385, 18)
        Me.dtmActvEndsBefore.MinuteChange = 0
        Me.dtmActvEndsBefore.MouseIcon = System.Windows.Forms.Cursors.IBeam
        Me.dtmActvEndsBefore.Name = "dtmActvEndsBefore"
        Me.dtmActvEndsBefore.SelLength = 0
        Me.dtmActvEndsBefore.SelStart = 0
        Me.dtmActvEndsBefore.SelText = ""
        Me.dtmActvEndsBefore.ShowCentury = True
        Me.dtmActvEndsBefore.ShowDateDrop = True
        Me.dtmActvEndsBefore.ShowSpinner = True
        Me.dtmActvEndsBefore.ShowTime = False
        Me.dtmActvEndsBefore.Size = New System.Drawing.Size(84, 20)
        Me.dtmActvEndsBefore.TabIndex = 21
        Me.dtmActvEndsBefore.ToolTip = ""
        Me.dtmActvEndsBefore.UseAMPM = False
        Me.dtmActvEndsBefore.Value = New Date(CType(0, Long))
        '
        'Label40
        '
        Me.Label40.BackColor = System.Drawing.SystemColors.Window
        Me.Label40.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label40.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label40.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label40.Location = New System.Drawing.Point(181, 18)
        Me.Label40.Name = "Label40"
        Me.Label40.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label40.Size = New System.Drawing.Size(67, 18)
        Me.Label40.TabIndex = 27
        Me.Label40.Text = "Starts after:"
        Me.Label40.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(32, -1)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(505, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "This label and the Tab Control will not be visible.  The tab will start above the " &
    "form and end below the form"
        Me.Label1.Visible = False
        '
        'ListViewForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(581, 508)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.tbcMain)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "ListViewForm"
        Me.Text = "ListViewForm"
        Me.tbcMain.ResumeLayout(False)
        Me.tbpPriceLevels.ResumeLayout(False)
        Me.pnlPriceLevel.ResumeLayout(False)
        Me.pnlPriceLevel.PerformLayout()
        Me.tbpProductHistory.ResumeLayout(False)
        Me.pnlProdHist.ResumeLayout(False)
        Me.pnlProdHist.PerformLayout()
        Me.DORLEDEXSplit.ResumeLayout(False)
        Me.DORLEDEXSplit.PerformLayout()
        Me.DORLEDEXRemit.ResumeLayout(False)
        Me.DORLEDEXRemit.PerformLayout()
        Me.TSheetsNotify.ResumeLayout(False)
        Me.TSheetsNotify.PerformLayout()
        Me.fraTSNWhen.ResumeLayout(False)
        Me.fraTSNWhen.PerformLayout()
        CType(Me.txtTSNText, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TSSynch.ResumeLayout(False)
        Me.fraTSSAll.ResumeLayout(False)
        Me.fraTSSAll.PerformLayout()
        Me.fraTSSUsers.ResumeLayout(False)
        Me.fraTSSUsers.PerformLayout()
        Me.TmpltDate.ResumeLayout(False)
        Me.fraTemplateDate.ResumeLayout(False)
        Me.ActvSrch.ResumeLayout(False)
        Me.fraActivitySearch.ResumeLayout(False)
        Me.fraActivitySearch.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.cboActivityType, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
