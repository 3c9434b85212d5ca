Partial Class QBICompareForm
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
        Me.frmInvoices = New System.Windows.Forms.GroupBox
        Me.cmdNoteUpdate = New System.Windows.Forms.Button
        Me.txtProgress = New System.Windows.Forms.TextBox
        Me.cmdRelinkContacts = New System.Windows.Forms.Button
        Me.txtCompareFile = New System.Windows.Forms.TextBox
        Me.cmdAllInvoiceFix = New System.Windows.Forms.Button
        Me.cmdAllInvoicesReport = New System.Windows.Forms.Button
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.frmReLink = New System.Windows.Forms.GroupBox
        Me.txtCurLink = New System.Windows.Forms.TextBox
        Me.cboFound = New System.Windows.Forms.ComboBox
        Me.cboRecType = New System.Windows.Forms.ComboBox
        Me.txtResID = New System.Windows.Forms.TextBox
        Me.txtQBText = New System.Windows.Forms.TextBox
        Me.cmdFind = New System.Windows.Forms.Button
        Me.cmdLink = New System.Windows.Forms.Button
        Me.cmdInfo = New System.Windows.Forms.Button
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.frmProcessing = New System.Windows.Forms.GroupBox
        Me.txtProcessing = New System.Windows.Forms.TextBox
        Me.frmCompare = New System.Windows.Forms.GroupBox
        Me.chkCompQuotes = New System.Windows.Forms.CheckBox
        Me.chkCompSO = New System.Windows.Forms.CheckBox
        Me.chkFixContToJobs = New System.Windows.Forms.CheckBox
        Me.chkCompProj2 = New System.Windows.Forms.CheckBox
        Me.chkCompPO = New System.Windows.Forms.CheckBox
        Me.chkCompProj = New System.Windows.Forms.CheckBox
        Me.dtmActBill = New VBP_Controls.ctlDateBox
        Me.Label17 = New System.Windows.Forms.Label
        Me.chkActVendBill = New System.Windows.Forms.CheckBox
        Me.dtmActStart = New VBP_Controls.ctlDateBox
        Me.dtmActEnd = New VBP_Controls.ctlDateBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.chkProdQty = New System.Windows.Forms.CheckBox
        Me.chkCustBalDue = New System.Windows.Forms.CheckBox
        Me.chkCompProd = New System.Windows.Forms.CheckBox
        Me.chkCompInv = New System.Windows.Forms.CheckBox
        Me.chkCompPay = New System.Windows.Forms.CheckBox
        Me.chkCompEmpl = New System.Windows.Forms.CheckBox
        Me.chkCompVend = New System.Windows.Forms.CheckBox
        Me.chkCompCust = New System.Windows.Forms.CheckBox
        Me.cmdExit = New System.Windows.Forms.Button
        Me.cmdGo = New System.Windows.Forms.Button
        Me.dtmInvStart = New VBP_Controls.ctlDateBox
        Me.dtmInvEnd = New VBP_Controls.ctlDateBox
        Me.dtmPayStart = New VBP_Controls.ctlDateBox
        Me.dtmPayEnd = New VBP_Controls.ctlDateBox
        Me.cmdView = New System.Windows.Forms.Button
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.lblTitle = New System.Windows.Forms.Label
        Me.cmdImportQtyOnHand = New System.Windows.Forms.Button
        Me.cmdSolreRioFix = New System.Windows.Forms.Button
        Me.cmdZalbeVioProjName = New System.Windows.Forms.Button
        Me.frmInvoices.SuspendLayout()
        Me.frmReLink.SuspendLayout()
        Me.frmProcessing.SuspendLayout()
        Me.frmCompare.SuspendLayout()
        Me.SuspendLayout()
        '
        'frmInvoices
        '
        Me.frmInvoices.BackColor = System.Drawing.SystemColors.Control
        Me.frmInvoices.Controls.Add(Me.cmdNoteUpdate)
        Me.frmInvoices.Controls.Add(Me.txtProgress)
        Me.frmInvoices.Controls.Add(Me.cmdRelinkContacts)
        Me.frmInvoices.Controls.Add(Me.txtCompareFile)
        Me.frmInvoices.Controls.Add(Me.cmdAllInvoiceFix)
        Me.frmInvoices.Controls.Add(Me.cmdAllInvoicesReport)
        Me.frmInvoices.Controls.Add(Me.Label13)
        Me.frmInvoices.Controls.Add(Me.Label10)
        Me.frmInvoices.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frmInvoices.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frmInvoices.Location = New System.Drawing.Point(12, 412)
        Me.frmInvoices.Name = "frmInvoices"
        Me.frmInvoices.Padding = New System.Windows.Forms.Padding(0)
        Me.frmInvoices.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.frmInvoices.Size = New System.Drawing.Size(625, 97)
        Me.frmInvoices.TabIndex = 40
        Me.frmInvoices.TabStop = False
        Me.frmInvoices.Text = "Invoice/Customer Validation / Fix"
        '
        'cmdNoteUpdate
        '
        Me.cmdNoteUpdate.BackColor = System.Drawing.SystemColors.Control
        Me.cmdNoteUpdate.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdNoteUpdate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdNoteUpdate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdNoteUpdate.Location = New System.Drawing.Point(32, 72)
        Me.cmdNoteUpdate.Name = "cmdNoteUpdate"
        Me.cmdNoteUpdate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdNoteUpdate.Size = New System.Drawing.Size(142, 22)
        Me.cmdNoteUpdate.TabIndex = 48
        Me.cmdNoteUpdate.Text = "Remove ID's from Notes"
        Me.cmdNoteUpdate.UseVisualStyleBackColor = False
        '
        'txtProgress
        '
        Me.txtProgress.AcceptsReturn = True
        Me.txtProgress.BackColor = System.Drawing.SystemColors.Window
        Me.txtProgress.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtProgress.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtProgress.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtProgress.Location = New System.Drawing.Point(188, 72)
        Me.txtProgress.MaxLength = 0
        Me.txtProgress.Name = "txtProgress"
        Me.txtProgress.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtProgress.Size = New System.Drawing.Size(379, 20)
        Me.txtProgress.TabIndex = 47
        Me.txtProgress.TabStop = False
        '
        'cmdRelinkContacts
        '
        Me.cmdRelinkContacts.BackColor = System.Drawing.SystemColors.Control
        Me.cmdRelinkContacts.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdRelinkContacts.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdRelinkContacts.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdRelinkContacts.Location = New System.Drawing.Point(408, 40)
        Me.cmdRelinkContacts.Name = "cmdRelinkContacts"
        Me.cmdRelinkContacts.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdRelinkContacts.Size = New System.Drawing.Size(158, 22)
        Me.cmdRelinkContacts.TabIndex = 46
        Me.cmdRelinkContacts.Text = "Relink Contacts in file"
        Me.cmdRelinkContacts.UseVisualStyleBackColor = False
        '
        'txtCompareFile
        '
        Me.txtCompareFile.AcceptsReturn = True
        Me.txtCompareFile.BackColor = System.Drawing.SystemColors.Window
        Me.txtCompareFile.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtCompareFile.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCompareFile.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtCompareFile.Location = New System.Drawing.Point(408, 12)
        Me.txtCompareFile.MaxLength = 0
        Me.txtCompareFile.Name = "txtCompareFile"
        Me.txtCompareFile.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtCompareFile.Size = New System.Drawing.Size(187, 20)
        Me.txtCompareFile.TabIndex = 44
        Me.txtCompareFile.TabStop = False
        '
        'cmdAllInvoiceFix
        '
        Me.cmdAllInvoiceFix.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAllInvoiceFix.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdAllInvoiceFix.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAllInvoiceFix.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdAllInvoiceFix.Location = New System.Drawing.Point(140, 44)
        Me.cmdAllInvoiceFix.Name = "cmdAllInvoiceFix"
        Me.cmdAllInvoiceFix.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdAllInvoiceFix.Size = New System.Drawing.Size(102, 22)
        Me.cmdAllInvoiceFix.TabIndex = 42
        Me.cmdAllInvoiceFix.Text = "All Invoices Fix"
        Me.cmdAllInvoiceFix.UseVisualStyleBackColor = False
        '
        'cmdAllInvoicesReport
        '
        Me.cmdAllInvoicesReport.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAllInvoicesReport.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdAllInvoicesReport.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAllInvoicesReport.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdAllInvoicesReport.Location = New System.Drawing.Point(140, 16)
        Me.cmdAllInvoicesReport.Name = "cmdAllInvoicesReport"
        Me.cmdAllInvoicesReport.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdAllInvoicesReport.Size = New System.Drawing.Size(102, 22)
        Me.cmdAllInvoicesReport.TabIndex = 41
        Me.cmdAllInvoicesReport.Text = "All Invoices Report"
        Me.cmdAllInvoicesReport.UseVisualStyleBackColor = False
        '
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.SystemColors.Control
        Me.Label13.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label13.Location = New System.Drawing.Point(300, 15)
        Me.Label13.Name = "Label13"
        Me.Label13.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label13.Size = New System.Drawing.Size(101, 17)
        Me.Label13.TabIndex = 45
        Me.Label13.Text = "Jobs in Compare file"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.SystemColors.Control
        Me.Label10.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label10.Location = New System.Drawing.Point(8, 20)
        Me.Label10.Name = "Label10"
        Me.Label10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label10.Size = New System.Drawing.Size(125, 17)
        Me.Label10.TabIndex = 43
        Me.Label10.Text = "Results Invoice Validation"
        '
        'frmReLink
        '
        Me.frmReLink.BackColor = System.Drawing.SystemColors.Control
        Me.frmReLink.Controls.Add(Me.txtCurLink)
        Me.frmReLink.Controls.Add(Me.cboFound)
        Me.frmReLink.Controls.Add(Me.cboRecType)
        Me.frmReLink.Controls.Add(Me.txtResID)
        Me.frmReLink.Controls.Add(Me.txtQBText)
        Me.frmReLink.Controls.Add(Me.cmdFind)
        Me.frmReLink.Controls.Add(Me.cmdLink)
        Me.frmReLink.Controls.Add(Me.cmdInfo)
        Me.frmReLink.Controls.Add(Me.Label12)
        Me.frmReLink.Controls.Add(Me.Label11)
        Me.frmReLink.Controls.Add(Me.Label9)
        Me.frmReLink.Controls.Add(Me.Label8)
        Me.frmReLink.Controls.Add(Me.Label7)
        Me.frmReLink.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frmReLink.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frmReLink.Location = New System.Drawing.Point(12, 300)
        Me.frmReLink.Name = "frmReLink"
        Me.frmReLink.Padding = New System.Windows.Forms.Padding(0)
        Me.frmReLink.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.frmReLink.Size = New System.Drawing.Size(628, 105)
        Me.frmReLink.TabIndex = 26
        Me.frmReLink.TabStop = False
        Me.frmReLink.Text = "Relink"
        '
        'txtCurLink
        '
        Me.txtCurLink.AcceptsReturn = True
        Me.txtCurLink.BackColor = System.Drawing.SystemColors.Window
        Me.txtCurLink.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtCurLink.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCurLink.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtCurLink.Location = New System.Drawing.Point(476, 16)
        Me.txtCurLink.MaxLength = 0
        Me.txtCurLink.Name = "txtCurLink"
        Me.txtCurLink.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtCurLink.Size = New System.Drawing.Size(123, 20)
        Me.txtCurLink.TabIndex = 37
        Me.txtCurLink.TabStop = False
        '
        'cboFound
        '
        Me.cboFound.BackColor = System.Drawing.SystemColors.Window
        Me.cboFound.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboFound.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboFound.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboFound.Location = New System.Drawing.Point(172, 72)
        Me.cboFound.Name = "cboFound"
        Me.cboFound.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboFound.Size = New System.Drawing.Size(369, 21)
        Me.cboFound.TabIndex = 34
        '
        'cboRecType
        '
        Me.cboRecType.BackColor = System.Drawing.SystemColors.Window
        Me.cboRecType.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboRecType.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboRecType.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboRecType.Location = New System.Drawing.Point(76, 16)
        Me.cboRecType.Name = "cboRecType"
        Me.cboRecType.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboRecType.Size = New System.Drawing.Size(117, 21)
        Me.cboRecType.TabIndex = 31
        Me.cboRecType.Text = "Contact"
        '
        'txtResID
        '
        Me.txtResID.AcceptsReturn = True
        Me.txtResID.BackColor = System.Drawing.SystemColors.Window
        Me.txtResID.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtResID.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtResID.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtResID.Location = New System.Drawing.Point(256, 16)
        Me.txtResID.MaxLength = 0
        Me.txtResID.Name = "txtResID"
        Me.txtResID.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtResID.Size = New System.Drawing.Size(171, 20)
        Me.txtResID.TabIndex = 29
        Me.txtResID.TabStop = False
        '
        'txtQBText
        '
        Me.txtQBText.AcceptsReturn = True
        Me.txtQBText.BackColor = System.Drawing.SystemColors.Window
        Me.txtQBText.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtQBText.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtQBText.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtQBText.Location = New System.Drawing.Point(172, 44)
        Me.txtQBText.MaxLength = 0
        Me.txtQBText.Name = "txtQBText"
        Me.txtQBText.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtQBText.Size = New System.Drawing.Size(371, 20)
        Me.txtQBText.TabIndex = 27
        Me.txtQBText.TabStop = False
        '
        'cmdFind
        '
        Me.cmdFind.Location = New System.Drawing.Point(556, 40)
        Me.cmdFind.Name = "cmdFind"
        Me.cmdFind.Size = New System.Drawing.Size(42, 25)
        Me.cmdFind.TabIndex = 33
        Me.cmdFind.Text = "Find"
        '
        'cmdLink
        '
        Me.cmdLink.Location = New System.Drawing.Point(556, 72)
        Me.cmdLink.Name = "cmdLink"
        Me.cmdLink.Size = New System.Drawing.Size(42, 25)
        Me.cmdLink.TabIndex = 36
        Me.cmdLink.Text = "Link"
        '
        'cmdInfo
        '
        Me.cmdInfo.Location = New System.Drawing.Point(604, 12)
        Me.cmdInfo.Name = "cmdInfo"
        Me.cmdInfo.Size = New System.Drawing.Size(18, 25)
        Me.cmdInfo.TabIndex = 39
        Me.cmdInfo.Text = "?"
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.SystemColors.Control
        Me.Label12.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label12.Location = New System.Drawing.Point(428, 19)
        Me.Label12.Name = "Label12"
        Me.Label12.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label12.Size = New System.Drawing.Size(46, 17)
        Me.Label12.TabIndex = 38
        Me.Label12.Text = "Cur Link"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.SystemColors.Control
        Me.Label11.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label11.Location = New System.Drawing.Point(100, 76)
        Me.Label11.Name = "Label11"
        Me.Label11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label11.Size = New System.Drawing.Size(73, 17)
        Me.Label11.TabIndex = 35
        Me.Label11.Text = "Match to this"
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.SystemColors.Control
        Me.Label9.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label9.Location = New System.Drawing.Point(8, 20)
        Me.Label9.Name = "Label9"
        Me.Label9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label9.Size = New System.Drawing.Size(69, 17)
        Me.Label9.TabIndex = 32
        Me.Label9.Text = "Record Type"
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.SystemColors.Control
        Me.Label8.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label8.Location = New System.Drawing.Point(20, 44)
        Me.Label8.Name = "Label8"
        Me.Label8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label8.Size = New System.Drawing.Size(153, 17)
        Me.Label8.TabIndex = 30
        Me.Label8.Text = "QB Text  (use * for starts with)"
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.SystemColors.Control
        Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(188, 19)
        Me.Label7.Name = "Label7"
        Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label7.Size = New System.Drawing.Size(61, 17)
        Me.Label7.TabIndex = 28
        Me.Label7.Text = "Results ID"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmProcessing
        '
        Me.frmProcessing.BackColor = System.Drawing.SystemColors.Control
        Me.frmProcessing.Controls.Add(Me.txtProcessing)
        Me.frmProcessing.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frmProcessing.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frmProcessing.Location = New System.Drawing.Point(35, 277)
        Me.frmProcessing.Name = "frmProcessing"
        Me.frmProcessing.Padding = New System.Windows.Forms.Padding(0)
        Me.frmProcessing.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.frmProcessing.Size = New System.Drawing.Size(560, 81)
        Me.frmProcessing.TabIndex = 9
        Me.frmProcessing.TabStop = False
        Me.frmProcessing.Text = "Processing"
        '
        'txtProcessing
        '
        Me.txtProcessing.AcceptsReturn = True
        Me.txtProcessing.BackColor = System.Drawing.SystemColors.Window
        Me.txtProcessing.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtProcessing.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtProcessing.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtProcessing.Location = New System.Drawing.Point(25, 23)
        Me.txtProcessing.MaxLength = 0
        Me.txtProcessing.Name = "txtProcessing"
        Me.txtProcessing.ReadOnly = True
        Me.txtProcessing.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtProcessing.Size = New System.Drawing.Size(403, 20)
        Me.txtProcessing.TabIndex = 10
        Me.txtProcessing.TabStop = False
        '
        'frmCompare
        '
        Me.frmCompare.BackColor = System.Drawing.SystemColors.Control
        Me.frmCompare.Controls.Add(Me.chkCompQuotes)
        Me.frmCompare.Controls.Add(Me.chkCompSO)
        Me.frmCompare.Controls.Add(Me.chkFixContToJobs)
        Me.frmCompare.Controls.Add(Me.chkCompProj2)
        Me.frmCompare.Controls.Add(Me.chkCompPO)
        Me.frmCompare.Controls.Add(Me.chkCompProj)
        Me.frmCompare.Controls.Add(Me.dtmActBill)
        Me.frmCompare.Controls.Add(Me.Label17)
        Me.frmCompare.Controls.Add(Me.chkActVendBill)
        Me.frmCompare.Controls.Add(Me.dtmActStart)
        Me.frmCompare.Controls.Add(Me.dtmActEnd)
        Me.frmCompare.Controls.Add(Me.Label14)
        Me.frmCompare.Controls.Add(Me.Label15)
        Me.frmCompare.Controls.Add(Me.Label16)
        Me.frmCompare.Controls.Add(Me.chkProdQty)
        Me.frmCompare.Controls.Add(Me.chkCustBalDue)
        Me.frmCompare.Controls.Add(Me.chkCompProd)
        Me.frmCompare.Controls.Add(Me.chkCompInv)
        Me.frmCompare.Controls.Add(Me.chkCompPay)
        Me.frmCompare.Controls.Add(Me.chkCompEmpl)
        Me.frmCompare.Controls.Add(Me.chkCompVend)
        Me.frmCompare.Controls.Add(Me.chkCompCust)
        Me.frmCompare.Controls.Add(Me.cmdExit)
        Me.frmCompare.Controls.Add(Me.cmdGo)
        Me.frmCompare.Controls.Add(Me.dtmInvStart)
        Me.frmCompare.Controls.Add(Me.dtmInvEnd)
        Me.frmCompare.Controls.Add(Me.dtmPayStart)
        Me.frmCompare.Controls.Add(Me.dtmPayEnd)
        Me.frmCompare.Controls.Add(Me.cmdView)
        Me.frmCompare.Controls.Add(Me.Label6)
        Me.frmCompare.Controls.Add(Me.Label5)
        Me.frmCompare.Controls.Add(Me.Label4)
        Me.frmCompare.Controls.Add(Me.Label3)
        Me.frmCompare.Controls.Add(Me.Label2)
        Me.frmCompare.Controls.Add(Me.Label1)
        Me.frmCompare.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frmCompare.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frmCompare.Location = New System.Drawing.Point(12, 42)
        Me.frmCompare.Name = "frmCompare"
        Me.frmCompare.Padding = New System.Windows.Forms.Padding(0)
        Me.frmCompare.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.frmCompare.Size = New System.Drawing.Size(831, 198)
        Me.frmCompare.TabIndex = 2
        Me.frmCompare.TabStop = False
        Me.frmCompare.Text = "Compare What"
        '
        'chkCompQuotes
        '
        Me.chkCompQuotes.BackColor = System.Drawing.SystemColors.Control
        Me.chkCompQuotes.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkCompQuotes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCompQuotes.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCompQuotes.Location = New System.Drawing.Point(218, 77)
        Me.chkCompQuotes.Name = "chkCompQuotes"
        Me.chkCompQuotes.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkCompQuotes.Size = New System.Drawing.Size(165, 18)
        Me.chkCompQuotes.TabIndex = 39
        Me.chkCompQuotes.Text = "Quotes"
        Me.chkCompQuotes.UseVisualStyleBackColor = False
        Me.chkCompQuotes.Visible = False
        '
        'chkCompSO
        '
        Me.chkCompSO.BackColor = System.Drawing.SystemColors.Control
        Me.chkCompSO.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkCompSO.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCompSO.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCompSO.Location = New System.Drawing.Point(218, 58)
        Me.chkCompSO.Name = "chkCompSO"
        Me.chkCompSO.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkCompSO.Size = New System.Drawing.Size(165, 18)
        Me.chkCompSO.TabIndex = 38
        Me.chkCompSO.Text = "Sales Orders"
        Me.chkCompSO.UseVisualStyleBackColor = False
        '
        'chkFixContToJobs
        '
        Me.chkFixContToJobs.BackColor = System.Drawing.SystemColors.Control
        Me.chkFixContToJobs.Checked = True
        Me.chkFixContToJobs.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkFixContToJobs.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkFixContToJobs.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkFixContToJobs.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkFixContToJobs.Location = New System.Drawing.Point(46, 58)
        Me.chkFixContToJobs.Name = "chkFixContToJobs"
        Me.chkFixContToJobs.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkFixContToJobs.Size = New System.Drawing.Size(153, 18)
        Me.chkFixContToJobs.TabIndex = 37
        Me.chkFixContToJobs.Text = "fix Contacts linked to Jobs"
        Me.chkFixContToJobs.UseVisualStyleBackColor = False
        '
        'chkCompProj2
        '
        Me.chkCompProj2.BackColor = System.Drawing.SystemColors.Control
        Me.chkCompProj2.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkCompProj2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCompProj2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCompProj2.Location = New System.Drawing.Point(660, 105)
        Me.chkCompProj2.Name = "chkCompProj2"
        Me.chkCompProj2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkCompProj2.Size = New System.Drawing.Size(130, 33)
        Me.chkCompProj2.TabIndex = 36
        Me.chkCompProj2.Text = "try linking unlinked Projects && Fix dups"
        Me.chkCompProj2.UseVisualStyleBackColor = False
        '
        'chkCompPO
        '
        Me.chkCompPO.BackColor = System.Drawing.SystemColors.Control
        Me.chkCompPO.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkCompPO.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCompPO.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCompPO.Location = New System.Drawing.Point(218, 39)
        Me.chkCompPO.Name = "chkCompPO"
        Me.chkCompPO.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkCompPO.Size = New System.Drawing.Size(165, 18)
        Me.chkCompPO.TabIndex = 35
        Me.chkCompPO.Text = "Purchase Orders"
        Me.chkCompPO.UseVisualStyleBackColor = False
        '
        'chkCompProj
        '
        Me.chkCompProj.BackColor = System.Drawing.SystemColors.Control
        Me.chkCompProj.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkCompProj.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCompProj.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCompProj.Location = New System.Drawing.Point(551, 105)
        Me.chkCompProj.Name = "chkCompProj"
        Me.chkCompProj.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkCompProj.Size = New System.Drawing.Size(103, 33)
        Me.chkCompProj.TabIndex = 34
        Me.chkCompProj.Text = "Ensure Project Links are Valid"
        Me.chkCompProj.UseVisualStyleBackColor = False
        '
        'dtmActBill
        '
        Me.dtmActBill.HourFormat = VBP_Controls.ctlDateBox.HourFormatType.Format12Hour
        Me.dtmActBill.Location = New System.Drawing.Point(714, 79)
        Me.dtmActBill.MinuteChange = 0
        Me.dtmActBill.MouseIcon = System.Windows.Forms.Cursors.IBeam
        Me.dtmActBill.Name = "dtmActBill"
        Me.dtmActBill.SelLength = 0
        Me.dtmActBill.SelStart = 0
        Me.dtmActBill.SelText = ""
        Me.dtmActBill.ShowCentury = True
        Me.dtmActBill.ShowDateDrop = True
        Me.dtmActBill.ShowSpinner = True
        Me.dtmActBill.ShowTime = False
        Me.dtmActBill.Size = New System.Drawing.Size(97, 20)
        Me.dtmActBill.TabIndex = 32
        Me.dtmActBill.ToolTip = ""
        Me.dtmActBill.UseAMPM = False
        Me.dtmActBill.Value = New Date(2011, 9, 30, 0, 0, 0, 0)
        '
        'Label17
        '
        Me.Label17.BackColor = System.Drawing.SystemColors.Control
        Me.Label17.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label17.Location = New System.Drawing.Point(657, 83)
        Me.Label17.Name = "Label17"
        Me.Label17.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label17.Size = New System.Drawing.Size(50, 12)
        Me.Label17.TabIndex = 33
        Me.Label17.Text = "Bill Date"
        '
        'chkActVendBill
        '
        Me.chkActVendBill.BackColor = System.Drawing.SystemColors.Control
        Me.chkActVendBill.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkActVendBill.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkActVendBill.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkActVendBill.Location = New System.Drawing.Point(551, 37)
        Me.chkActVendBill.Name = "chkActVendBill"
        Me.chkActVendBill.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkActVendBill.Size = New System.Drawing.Size(121, 33)
        Me.chkActVendBill.TabIndex = 26
        Me.chkActVendBill.Text = "Activities have valid Vendor Bills In Q.B."
        Me.chkActVendBill.UseVisualStyleBackColor = False
        '
        'dtmActStart
        '
        Me.dtmActStart.HourFormat = VBP_Controls.ctlDateBox.HourFormatType.Format12Hour
        Me.dtmActStart.Location = New System.Drawing.Point(714, 35)
        Me.dtmActStart.MinuteChange = 0
        Me.dtmActStart.MouseIcon = System.Windows.Forms.Cursors.IBeam
        Me.dtmActStart.Name = "dtmActStart"
        Me.dtmActStart.SelLength = 0
        Me.dtmActStart.SelStart = 0
        Me.dtmActStart.SelText = ""
        Me.dtmActStart.ShowCentury = True
        Me.dtmActStart.ShowDateDrop = True
        Me.dtmActStart.ShowSpinner = True
        Me.dtmActStart.ShowTime = False
        Me.dtmActStart.Size = New System.Drawing.Size(97, 20)
        Me.dtmActStart.TabIndex = 27
        Me.dtmActStart.ToolTip = ""
        Me.dtmActStart.UseAMPM = False
        Me.dtmActStart.Value = New Date(1980, 1, 1, 0, 0, 0, 0)
        '
        'dtmActEnd
        '
        Me.dtmActEnd.HourFormat = VBP_Controls.ctlDateBox.HourFormatType.Format12Hour
        Me.dtmActEnd.Location = New System.Drawing.Point(714, 56)
        Me.dtmActEnd.MinuteChange = 0
        Me.dtmActEnd.MouseIcon = System.Windows.Forms.Cursors.IBeam
        Me.dtmActEnd.Name = "dtmActEnd"
        Me.dtmActEnd.SelLength = 0
        Me.dtmActEnd.SelStart = 0
        Me.dtmActEnd.SelText = ""
        Me.dtmActEnd.ShowCentury = True
        Me.dtmActEnd.ShowDateDrop = True
        Me.dtmActEnd.ShowSpinner = True
        Me.dtmActEnd.ShowTime = False
        Me.dtmActEnd.Size = New System.Drawing.Size(97, 20)
        Me.dtmActEnd.TabIndex = 28
        Me.dtmActEnd.ToolTip = ""
        Me.dtmActEnd.UseAMPM = False
        Me.dtmActEnd.Value = New Date(2020, 12, 31, 0, 0, 0, 0)
        '
        'Label14
        '
        Me.Label14.BackColor = System.Drawing.SystemColors.Control
        Me.Label14.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label14.Location = New System.Drawing.Point(674, 60)
        Me.Label14.Name = "Label14"
        Me.Label14.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label14.Size = New System.Drawing.Size(33, 12)
        Me.Label14.TabIndex = 31
        Me.Label14.Text = "End"
        '
        'Label15
        '
        Me.Label15.BackColor = System.Drawing.SystemColors.Control
        Me.Label15.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label15.Location = New System.Drawing.Point(674, 39)
        Me.Label15.Name = "Label15"
        Me.Label15.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label15.Size = New System.Drawing.Size(33, 12)
        Me.Label15.TabIndex = 30
        Me.Label15.Text = "Start"
        '
        'Label16
        '
        Me.Label16.BackColor = System.Drawing.SystemColors.Control
        Me.Label16.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label16.Location = New System.Drawing.Point(720, 19)
        Me.Label16.Name = "Label16"
        Me.Label16.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label16.Size = New System.Drawing.Size(81, 12)
        Me.Label16.TabIndex = 29
        Me.Label16.Text = "Activity Date"
        '
        'chkProdQty
        '
        Me.chkProdQty.BackColor = System.Drawing.SystemColors.Control
        Me.chkProdQty.Checked = True
        Me.chkProdQty.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkProdQty.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkProdQty.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkProdQty.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkProdQty.Location = New System.Drawing.Point(46, 157)
        Me.chkProdQty.Name = "chkProdQty"
        Me.chkProdQty.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkProdQty.Size = New System.Drawing.Size(153, 18)
        Me.chkProdQty.TabIndex = 24
        Me.chkProdQty.Text = "compare qty on hand"
        Me.chkProdQty.UseVisualStyleBackColor = False
        '
        'chkCustBalDue
        '
        Me.chkCustBalDue.BackColor = System.Drawing.SystemColors.Control
        Me.chkCustBalDue.Checked = True
        Me.chkCustBalDue.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkCustBalDue.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkCustBalDue.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCustBalDue.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCustBalDue.Location = New System.Drawing.Point(46, 39)
        Me.chkCustBalDue.Name = "chkCustBalDue"
        Me.chkCustBalDue.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkCustBalDue.Size = New System.Drawing.Size(147, 18)
        Me.chkCustBalDue.TabIndex = 23
        Me.chkCustBalDue.Text = "compare balance due"
        Me.chkCustBalDue.UseVisualStyleBackColor = False
        '
        'chkCompProd
        '
        Me.chkCompProd.BackColor = System.Drawing.SystemColors.Control
        Me.chkCompProd.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkCompProd.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCompProd.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCompProd.Location = New System.Drawing.Point(18, 138)
        Me.chkCompProd.Name = "chkCompProd"
        Me.chkCompProd.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkCompProd.Size = New System.Drawing.Size(153, 18)
        Me.chkCompProd.TabIndex = 8
        Me.chkCompProd.Text = "Products Vs. Items"
        Me.chkCompProd.UseVisualStyleBackColor = False
        '
        'chkCompInv
        '
        Me.chkCompInv.BackColor = System.Drawing.SystemColors.Control
        Me.chkCompInv.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkCompInv.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCompInv.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCompInv.Location = New System.Drawing.Point(218, 19)
        Me.chkCompInv.Name = "chkCompInv"
        Me.chkCompInv.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkCompInv.Size = New System.Drawing.Size(165, 18)
        Me.chkCompInv.TabIndex = 7
        Me.chkCompInv.Text = "Invoices and Sales Receipts:"
        Me.chkCompInv.UseVisualStyleBackColor = False
        '
        'chkCompPay
        '
        Me.chkCompPay.BackColor = System.Drawing.SystemColors.Control
        Me.chkCompPay.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkCompPay.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCompPay.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCompPay.Location = New System.Drawing.Point(218, 112)
        Me.chkCompPay.Name = "chkCompPay"
        Me.chkCompPay.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkCompPay.Size = New System.Drawing.Size(159, 18)
        Me.chkCompPay.TabIndex = 6
        Me.chkCompPay.Text = "Payments (not Credits) :"
        Me.chkCompPay.UseVisualStyleBackColor = False
        '
        'chkCompEmpl
        '
        Me.chkCompEmpl.BackColor = System.Drawing.SystemColors.Control
        Me.chkCompEmpl.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkCompEmpl.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCompEmpl.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCompEmpl.Location = New System.Drawing.Point(18, 112)
        Me.chkCompEmpl.Name = "chkCompEmpl"
        Me.chkCompEmpl.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkCompEmpl.Size = New System.Drawing.Size(153, 18)
        Me.chkCompEmpl.TabIndex = 5
        Me.chkCompEmpl.Text = "Contacts Vs.Employees"
        Me.chkCompEmpl.UseVisualStyleBackColor = False
        '
        'chkCompVend
        '
        Me.chkCompVend.BackColor = System.Drawing.SystemColors.Control
        Me.chkCompVend.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkCompVend.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCompVend.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCompVend.Location = New System.Drawing.Point(18, 87)
        Me.chkCompVend.Name = "chkCompVend"
        Me.chkCompVend.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkCompVend.Size = New System.Drawing.Size(153, 18)
        Me.chkCompVend.TabIndex = 4
        Me.chkCompVend.Text = "Contacts Vs. Vendors"
        Me.chkCompVend.UseVisualStyleBackColor = False
        '
        'chkCompCust
        '
        Me.chkCompCust.BackColor = System.Drawing.SystemColors.Control
        Me.chkCompCust.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkCompCust.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCompCust.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCompCust.Location = New System.Drawing.Point(18, 21)
        Me.chkCompCust.Name = "chkCompCust"
        Me.chkCompCust.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkCompCust.Size = New System.Drawing.Size(153, 18)
        Me.chkCompCust.TabIndex = 3
        Me.chkCompCust.Text = "Contacts Vs. Customers"
        Me.chkCompCust.UseVisualStyleBackColor = False
        '
        'cmdExit
        '
        Me.cmdExit.Location = New System.Drawing.Point(458, 165)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(82, 25)
        Me.cmdExit.TabIndex = 11
        Me.cmdExit.Text = "Exit"
        '
        'cmdGo
        '
        Me.cmdGo.Location = New System.Drawing.Point(213, 165)
        Me.cmdGo.Name = "cmdGo"
        Me.cmdGo.Size = New System.Drawing.Size(82, 25)
        Me.cmdGo.TabIndex = 12
        Me.cmdGo.Text = "Begin"
        '
        'dtmInvStart
        '
        Me.dtmInvStart.HourFormat = VBP_Controls.ctlDateBox.HourFormatType.Format12Hour
        Me.dtmInvStart.Location = New System.Drawing.Point(425, 35)
        Me.dtmInvStart.MinuteChange = 0
        Me.dtmInvStart.MouseIcon = System.Windows.Forms.Cursors.IBeam
        Me.dtmInvStart.Name = "dtmInvStart"
        Me.dtmInvStart.SelLength = 0
        Me.dtmInvStart.SelStart = 0
        Me.dtmInvStart.SelText = ""
        Me.dtmInvStart.ShowCentury = True
        Me.dtmInvStart.ShowDateDrop = True
        Me.dtmInvStart.ShowSpinner = True
        Me.dtmInvStart.ShowTime = False
        Me.dtmInvStart.Size = New System.Drawing.Size(97, 20)
        Me.dtmInvStart.TabIndex = 13
        Me.dtmInvStart.ToolTip = ""
        Me.dtmInvStart.UseAMPM = False
        Me.dtmInvStart.Value = New Date(0L)
        '
        'dtmInvEnd
        '
        Me.dtmInvEnd.HourFormat = VBP_Controls.ctlDateBox.HourFormatType.Format12Hour
        Me.dtmInvEnd.Location = New System.Drawing.Point(425, 56)
        Me.dtmInvEnd.MinuteChange = 0
        Me.dtmInvEnd.MouseIcon = System.Windows.Forms.Cursors.IBeam
        Me.dtmInvEnd.Name = "dtmInvEnd"
        Me.dtmInvEnd.SelLength = 0
        Me.dtmInvEnd.SelStart = 0
        Me.dtmInvEnd.SelText = ""
        Me.dtmInvEnd.ShowCentury = True
        Me.dtmInvEnd.ShowDateDrop = True
        Me.dtmInvEnd.ShowSpinner = True
        Me.dtmInvEnd.ShowTime = False
        Me.dtmInvEnd.Size = New System.Drawing.Size(97, 20)
        Me.dtmInvEnd.TabIndex = 14
        Me.dtmInvEnd.ToolTip = ""
        Me.dtmInvEnd.UseAMPM = False
        Me.dtmInvEnd.Value = New Date(0L)
        '
        'dtmPayStart
        '
        Me.dtmPayStart.HourFormat = VBP_Controls.ctlDateBox.HourFormatType.Format12Hour
        Me.dtmPayStart.Location = New System.Drawing.Point(424, 103)
        Me.dtmPayStart.MinuteChange = 0
        Me.dtmPayStart.MouseIcon = System.Windows.Forms.Cursors.IBeam
        Me.dtmPayStart.Name = "dtmPayStart"
        Me.dtmPayStart.SelLength = 0
        Me.dtmPayStart.SelStart = 0
        Me.dtmPayStart.SelText = ""
        Me.dtmPayStart.ShowCentury = True
        Me.dtmPayStart.ShowDateDrop = True
        Me.dtmPayStart.ShowSpinner = True
        Me.dtmPayStart.ShowTime = False
        Me.dtmPayStart.Size = New System.Drawing.Size(97, 20)
        Me.dtmPayStart.TabIndex = 18
        Me.dtmPayStart.ToolTip = ""
        Me.dtmPayStart.UseAMPM = False
        Me.dtmPayStart.Value = New Date(0L)
        '
        'dtmPayEnd
        '
        Me.dtmPayEnd.HourFormat = VBP_Controls.ctlDateBox.HourFormatType.Format12Hour
        Me.dtmPayEnd.Location = New System.Drawing.Point(424, 124)
        Me.dtmPayEnd.MinuteChange = 0
        Me.dtmPayEnd.MouseIcon = System.Windows.Forms.Cursors.IBeam
        Me.dtmPayEnd.Name = "dtmPayEnd"
        Me.dtmPayEnd.SelLength = 0
        Me.dtmPayEnd.SelStart = 0
        Me.dtmPayEnd.SelText = ""
        Me.dtmPayEnd.ShowCentury = True
        Me.dtmPayEnd.ShowDateDrop = True
        Me.dtmPayEnd.ShowSpinner = True
        Me.dtmPayEnd.ShowTime = False
        Me.dtmPayEnd.Size = New System.Drawing.Size(97, 20)
        Me.dtmPayEnd.TabIndex = 19
        Me.dtmPayEnd.ToolTip = ""
        Me.dtmPayEnd.UseAMPM = False
        Me.dtmPayEnd.Value = New Date(0L)
        '
        'cmdView
        '
        Me.cmdView.Location = New System.Drawing.Point(322, 165)
        Me.cmdView.Name = "cmdView"
        Me.cmdView.Size = New System.Drawing.Size(108, 25)
        Me.cmdView.TabIndex = 25
        Me.cmdView.Text = "View Last Results"
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.SystemColors.Control
        Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(438, 89)
        Me.Label6.Name = "Label6"
        Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label6.Size = New System.Drawing.Size(75, 12)
        Me.Label6.TabIndex = 22
        Me.Label6.Text = "Modified Date"
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(385, 128)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(33, 12)
        Me.Label5.TabIndex = 21
        Me.Label5.Text = "End"
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(385, 107)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(33, 12)
        Me.Label4.TabIndex = 20
        Me.Label4.Text = "Start"
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(385, 60)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(33, 12)
        Me.Label3.TabIndex = 17
        Me.Label3.Text = "End"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(385, 39)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(33, 12)
        Me.Label2.TabIndex = 16
        Me.Label2.Text = "Start"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(424, 19)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(98, 12)
        Me.Label1.TabIndex = 15
        Me.Label1.Text = "Transaction Date"
        '
        'lblTitle
        '
        Me.lblTitle.BackColor = System.Drawing.SystemColors.Control
        Me.lblTitle.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTitle.Location = New System.Drawing.Point(0, 18)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTitle.Size = New System.Drawing.Size(647, 21)
        Me.lblTitle.TabIndex = 1
        Me.lblTitle.Text = "Validate and Compare Results and QuickBooks Data"
        Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'cmdImportQtyOnHand
        '
        Me.cmdImportQtyOnHand.Location = New System.Drawing.Point(55, 246)
        Me.cmdImportQtyOnHand.Name = "cmdImportQtyOnHand"
        Me.cmdImportQtyOnHand.Size = New System.Drawing.Size(237, 25)
        Me.cmdImportQtyOnHand.TabIndex = 41
        Me.cmdImportQtyOnHand.Text = "Import All Products Qty on Hand"
        '
        'cmdSolreRioFix
        '
        Me.cmdSolreRioFix.Location = New System.Drawing.Point(299, 246)
        Me.cmdSolreRioFix.Name = "cmdSolreRioFix"
        Me.cmdSolreRioFix.Size = New System.Drawing.Size(280, 25)
        Me.cmdSolreRioFix.TabIndex = 42
        Me.cmdSolreRioFix.Text = "SolreRio Custom Fix for Trasactions without QB Jobs"
        '
        'cmdZalbeVioProjName
        '
        Me.cmdZalbeVioProjName.Location = New System.Drawing.Point(585, 246)
        Me.cmdZalbeVioProjName.Name = "cmdZalbeVioProjName"
        Me.cmdZalbeVioProjName.Size = New System.Drawing.Size(258, 25)
        Me.cmdZalbeVioProjName.TabIndex = 43
        Me.cmdZalbeVioProjName.Text = "Roll A Shade Project Rename"
        Me.cmdZalbeVioProjName.Visible = False
        '
        'QBICompareForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(855, 531)
        Me.Controls.Add(Me.cmdZalbeVioProjName)
        Me.Controls.Add(Me.cmdSolreRioFix)
        Me.Controls.Add(Me.cmdImportQtyOnHand)
        Me.Controls.Add(Me.frmInvoices)
        Me.Controls.Add(Me.frmReLink)
        Me.Controls.Add(Me.frmProcessing)
        Me.Controls.Add(Me.frmCompare)
        Me.Controls.Add(Me.lblTitle)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Location = New System.Drawing.Point(4, 23)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "QBICompareForm"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.Text = "QBI Validating"
        Me.frmInvoices.ResumeLayout(False)
        Me.frmInvoices.PerformLayout()
        Me.frmReLink.ResumeLayout(False)
        Me.frmReLink.PerformLayout()
        Me.frmProcessing.ResumeLayout(False)
        Me.frmProcessing.PerformLayout()
        Me.frmCompare.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
#End Region 
End Class
