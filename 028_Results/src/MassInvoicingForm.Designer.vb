<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MassInvoicingForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents picView As System.Windows.Forms.PictureBox
    Friend WithEvents cmdDebug As System.Windows.Forms.Button
    Friend WithEvents dtmStartDate As VBP_Controls.ctlDateBox
    Friend WithEvents Images As System.Windows.Forms.ImageList
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MassInvoicingForm))
        Dim Appearance56 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance11 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance12 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance13 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance14 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance15 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance16 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance17 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance18 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance19 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance20 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance21 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.picView = New System.Windows.Forms.PictureBox()
        Me.cmdDebug = New System.Windows.Forms.Button()
        Me.dtmStartDate = New VBP_Controls.ctlDateBox()
        Me.Images = New System.Windows.Forms.ImageList(Me.components)
        Me.frmOutputOptions = New System.Windows.Forms.GroupBox()
        Me.Option1 = New System.Windows.Forms.RadioButton()
        Me.cboInvoiceFormat = New VBP_Controls.ctlComboBox()
        Me.Option3 = New System.Windows.Forms.RadioButton()
        Me.Option2 = New System.Windows.Forms.RadioButton()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cmdProcess = New System.Windows.Forms.Button()
        Me.cmdExit = New System.Windows.Forms.Button()
        Me.cmdPrint = New System.Windows.Forms.Button()
        Me.cmdEMail = New System.Windows.Forms.Button()
        Me.FraImportInfo = New System.Windows.Forms.GroupBox()
        Me.chkOnlyCompleted = New System.Windows.Forms.CheckBox()
        Me.chkRollDups = New System.Windows.Forms.CheckBox()
        Me.chkInvPerProj = New System.Windows.Forms.CheckBox()
        Me.cmdAllSelect = New System.Windows.Forms.Button()
        Me.cmdLoadContacts = New System.Windows.Forms.Button()
        Me.cboSort = New System.Windows.Forms.ComboBox()
        Me.dtmCutoffDate = New VBP_Controls.ctlDateBox()
        Me.dtmInvoiceDate = New VBP_Controls.ctlDateBox()
        Me.cmdAllUnselect = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblStarting = New System.Windows.Forms.Label()
        Me.lblGrdPick = New System.Windows.Forms.Label()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.tmrLVEvent = New System.Windows.Forms.Timer(Me.components)
        Me.ug2 = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.chkInvPerActivity = New System.Windows.Forms.CheckBox()
        CType(Me.picView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.frmOutputOptions.SuspendLayout()
        Me.FraImportInfo.SuspendLayout()
        CType(Me.ug2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'picView
        '
        Me.picView.BackColor = System.Drawing.SystemColors.Control
        Me.picView.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.picView.Cursor = System.Windows.Forms.Cursors.Default
        Me.picView.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picView.ForeColor = System.Drawing.SystemColors.ControlText
        Me.picView.Image = CType(resources.GetObject("picView.Image"), System.Drawing.Image)
        Me.picView.Location = New System.Drawing.Point(12, 12)
        Me.picView.Name = "picView"
        Me.picView.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.picView.Size = New System.Drawing.Size(61, 21)
        Me.picView.TabIndex = 30
        Me.picView.TabStop = False
        Me.picView.Visible = False
        '
        'cmdDebug
        '
        Me.cmdDebug.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDebug.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdDebug.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDebug.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDebug.Location = New System.Drawing.Point(81, 12)
        Me.cmdDebug.Name = "cmdDebug"
        Me.cmdDebug.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdDebug.Size = New System.Drawing.Size(76, 21)
        Me.cmdDebug.TabIndex = 12
        Me.cmdDebug.Text = "debug"
        Me.cmdDebug.UseVisualStyleBackColor = False
        Me.cmdDebug.Visible = False
        '
        'dtmStartDate
        '
        Me.dtmStartDate.HourFormat = VBP_Controls.ctlDateBox.HourFormatType.Format12Hour
        Me.dtmStartDate.Location = New System.Drawing.Point(159, 40)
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
        Me.dtmStartDate.Size = New System.Drawing.Size(97, 21)
        Me.dtmStartDate.TabIndex = 2
        Me.dtmStartDate.ToolTip = ""
        Me.dtmStartDate.UseAMPM = False
        Me.dtmStartDate.Value = New Date(0)
        '
        'Images
        '
        Me.Images.ImageStream = CType(resources.GetObject("Images.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.Images.TransparentColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Images.Images.SetKeyName(0, "UnChecked")
        Me.Images.Images.SetKeyName(1, "Checked")
        '
        'frmOutputOptions
        '
        Me.frmOutputOptions.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.frmOutputOptions.BackColor = System.Drawing.SystemColors.Control
        Me.frmOutputOptions.Controls.Add(Me.Option1)
        Me.frmOutputOptions.Controls.Add(Me.cboInvoiceFormat)
        Me.frmOutputOptions.Controls.Add(Me.Option3)
        Me.frmOutputOptions.Controls.Add(Me.Option2)
        Me.frmOutputOptions.Controls.Add(Me.Label3)
        Me.frmOutputOptions.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frmOutputOptions.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frmOutputOptions.Location = New System.Drawing.Point(12, 463)
        Me.frmOutputOptions.Name = "frmOutputOptions"
        Me.frmOutputOptions.Padding = New System.Windows.Forms.Padding(0)
        Me.frmOutputOptions.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.frmOutputOptions.Size = New System.Drawing.Size(172, 88)
        Me.frmOutputOptions.TabIndex = 35
        Me.frmOutputOptions.TabStop = False
        Me.frmOutputOptions.Text = "Output options"
        Me.frmOutputOptions.Visible = False
        '
        'Option1
        '
        Me.Option1.BackColor = System.Drawing.SystemColors.Control
        Me.Option1.Checked = True
        Me.Option1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Option1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Option1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Option1.Location = New System.Drawing.Point(11, 13)
        Me.Option1.Name = "Option1"
        Me.Option1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Option1.Size = New System.Drawing.Size(79, 17)
        Me.Option1.TabIndex = 23
        Me.Option1.TabStop = True
        Me.Option1.Text = "Create Only"
        Me.Option1.UseVisualStyleBackColor = False
        '
        'cboInvoiceFormat
        '
        Me.cboInvoiceFormat.AutoSearch = VBP_Controls.clsControls.AutoSearchType.None
        Me.cboInvoiceFormat.BackColorDDSel = System.Drawing.Color.Empty
        Me.cboInvoiceFormat.BackColorFixed = System.Drawing.Color.Empty
        Me.cboInvoiceFormat.BackColorSel = System.Drawing.Color.Empty
        Me.cboInvoiceFormat.BranchCol = 0
        Me.cboInvoiceFormat.ColAlign = CType(New Object() {VBP_Controls.ctlComboBox.ColAlignType.AlignGeneral}, Object)
        Me.cboInvoiceFormat.ColDelim = ""
        Me.cboInvoiceFormat.Cols = 1
        Me.cboInvoiceFormat.ColWidths = Nothing
        Me.cboInvoiceFormat.DataSource = CType(resources.GetObject("cboInvoiceFormat.DataSource"), Object)
        Me.cboInvoiceFormat.FocusSelect = True
        Me.cboInvoiceFormat.ForeColorDDSel = System.Drawing.Color.Empty
        Me.cboInvoiceFormat.ForeColorFixed = System.Drawing.Color.Empty
        Me.cboInvoiceFormat.ForeColorSel = System.Drawing.Color.Empty
        Me.cboInvoiceFormat.HeaderText = Nothing
        Me.cboInvoiceFormat.ListBoxHeight = CType(0, Long)
        Me.cboInvoiceFormat.ListBoxWidth = CType(0, Long)
        Me.cboInvoiceFormat.ListIndex = -1
        Me.cboInvoiceFormat.Location = New System.Drawing.Point(93, 52)
        Me.cboInvoiceFormat.MaxLength = 0
        Me.cboInvoiceFormat.MouseIcon = System.Windows.Forms.Cursors.Default
        Me.cboInvoiceFormat.MousePointer = System.Windows.Forms.Cursors.Default
        Me.cboInvoiceFormat.Name = "cboInvoiceFormat"
        Me.cboInvoiceFormat.RowHiLite = False
        Me.cboInvoiceFormat.RowHiLtColor = System.Drawing.Color.Empty
        Me.cboInvoiceFormat.ScrollBars = VBP_Controls.ctlComboBox.ScrollBarType.ScrollBarNone
        Me.cboInvoiceFormat.ShowColumnHeader = True
        Me.cboInvoiceFormat.Size = New System.Drawing.Size(49, 21)
        Me.cboInvoiceFormat.Style = VBP_Controls.ctlComboBox.StyleType.DropDown_List
        Me.cboInvoiceFormat.TabIndex = 26
        Me.cboInvoiceFormat.ToolTip = ""
        Me.cboInvoiceFormat.ValueCol = 0
        '
        'Option3
        '
        Me.Option3.BackColor = System.Drawing.SystemColors.Control
        Me.Option3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Option3.Enabled = False
        Me.Option3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Option3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Option3.Location = New System.Drawing.Point(11, 60)
        Me.Option3.Name = "Option3"
        Me.Option3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Option3.Size = New System.Drawing.Size(112, 25)
        Me.Option3.TabIndex = 25
        Me.Option3.TabStop = True
        Me.Option3.Text = "Create && E-Mail"
        Me.Option3.UseVisualStyleBackColor = False
        '
        'Option2
        '
        Me.Option2.BackColor = System.Drawing.SystemColors.Control
        Me.Option2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Option2.Enabled = False
        Me.Option2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Option2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Option2.Location = New System.Drawing.Point(11, 33)
        Me.Option2.Name = "Option2"
        Me.Option2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Option2.Size = New System.Drawing.Size(89, 23)
        Me.Option2.TabIndex = 24
        Me.Option2.TabStop = True
        Me.Option2.Text = "Create && Print"
        Me.Option2.UseVisualStyleBackColor = False
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(82, 13)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(79, 17)
        Me.Label3.TabIndex = 27
        Me.Label3.Text = "Invoice Format"
        '
        'cmdProcess
        '
        Me.cmdProcess.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdProcess.Location = New System.Drawing.Point(355, 528)
        Me.cmdProcess.Name = "cmdProcess"
        Me.cmdProcess.Size = New System.Drawing.Size(154, 23)
        Me.cmdProcess.TabIndex = 32
        Me.cmdProcess.Text = "Invoice Selected Contacts"
        '
        'cmdExit
        '
        Me.cmdExit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdExit.Location = New System.Drawing.Point(684, 528)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(75, 23)
        Me.cmdExit.TabIndex = 34
        Me.cmdExit.Text = "Cancel"
        '
        'cmdPrint
        '
        Me.cmdPrint.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdPrint.Location = New System.Drawing.Point(519, 528)
        Me.cmdPrint.Name = "cmdPrint"
        Me.cmdPrint.Size = New System.Drawing.Size(154, 23)
        Me.cmdPrint.TabIndex = 36
        Me.cmdPrint.Text = "Print Completed Invoices"
        '
        'cmdEMail
        '
        Me.cmdEMail.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdEMail.Location = New System.Drawing.Point(519, 528)
        Me.cmdEMail.Name = "cmdEMail"
        Me.cmdEMail.Size = New System.Drawing.Size(155, 23)
        Me.cmdEMail.TabIndex = 37
        Me.cmdEMail.Text = "EMail Completed Invoices"
        Me.cmdEMail.Visible = False
        '
        'FraImportInfo
        '
        Me.FraImportInfo.BackColor = System.Drawing.SystemColors.Control
        Me.FraImportInfo.Controls.Add(Me.chkInvPerActivity)
        Me.FraImportInfo.Controls.Add(Me.chkOnlyCompleted)
        Me.FraImportInfo.Controls.Add(Me.dtmStartDate)
        Me.FraImportInfo.Controls.Add(Me.chkRollDups)
        Me.FraImportInfo.Controls.Add(Me.chkInvPerProj)
        Me.FraImportInfo.Controls.Add(Me.cmdAllSelect)
        Me.FraImportInfo.Controls.Add(Me.cmdLoadContacts)
        Me.FraImportInfo.Controls.Add(Me.cboSort)
        Me.FraImportInfo.Controls.Add(Me.dtmCutoffDate)
        Me.FraImportInfo.Controls.Add(Me.dtmInvoiceDate)
        Me.FraImportInfo.Controls.Add(Me.cmdAllUnselect)
        Me.FraImportInfo.Controls.Add(Me.Label4)
        Me.FraImportInfo.Controls.Add(Me.Label2)
        Me.FraImportInfo.Controls.Add(Me.Label1)
        Me.FraImportInfo.Controls.Add(Me.lblStarting)
        Me.FraImportInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FraImportInfo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FraImportInfo.Location = New System.Drawing.Point(13, 6)
        Me.FraImportInfo.Name = "FraImportInfo"
        Me.FraImportInfo.Padding = New System.Windows.Forms.Padding(0)
        Me.FraImportInfo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FraImportInfo.Size = New System.Drawing.Size(750, 95)
        Me.FraImportInfo.TabIndex = 38
        Me.FraImportInfo.TabStop = False
        Me.FraImportInfo.Text = "  Invoicing Options "
        '
        'chkOnlyCompleted
        '
        Me.chkOnlyCompleted.AutoSize = True
        Me.chkOnlyCompleted.BackColor = System.Drawing.SystemColors.Control
        Me.chkOnlyCompleted.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkOnlyCompleted.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkOnlyCompleted.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkOnlyCompleted.Location = New System.Drawing.Point(272, 12)
        Me.chkOnlyCompleted.Name = "chkOnlyCompleted"
        Me.chkOnlyCompleted.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkOnlyCompleted.Size = New System.Drawing.Size(181, 17)
        Me.chkOnlyCompleted.TabIndex = 4
        Me.chkOnlyCompleted.Text = "Only include Completed activities"
        Me.chkOnlyCompleted.UseVisualStyleBackColor = False
        '
        'chkRollDups
        '
        Me.chkRollDups.AutoSize = True
        Me.chkRollDups.BackColor = System.Drawing.SystemColors.Control
        Me.chkRollDups.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkRollDups.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkRollDups.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkRollDups.Location = New System.Drawing.Point(272, 68)
        Me.chkRollDups.Name = "chkRollDups"
        Me.chkRollDups.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkRollDups.Size = New System.Drawing.Size(405, 17)
        Me.chkRollDups.TabIndex = 6
        Me.chkRollDups.Text = "Summarize on Each Invoice Identical Bill/Product Code and Assigned To Values"
        Me.chkRollDups.UseVisualStyleBackColor = False
        '
        'chkInvPerProj
        '
        Me.chkInvPerProj.AutoSize = True
        Me.chkInvPerProj.BackColor = System.Drawing.SystemColors.Control
        Me.chkInvPerProj.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkInvPerProj.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkInvPerProj.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkInvPerProj.Location = New System.Drawing.Point(272, 30)
        Me.chkInvPerProj.Name = "chkInvPerProj"
        Me.chkInvPerProj.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkInvPerProj.Size = New System.Drawing.Size(188, 17)
        Me.chkInvPerProj.TabIndex = 5
        Me.chkInvPerProj.Text = "Create an Invoice for each Project"
        Me.chkInvPerProj.UseVisualStyleBackColor = False
        '
        'cmdAllSelect
        '
        Me.cmdAllSelect.Location = New System.Drawing.Point(477, 42)
        Me.cmdAllSelect.Name = "cmdAllSelect"
        Me.cmdAllSelect.Size = New System.Drawing.Size(75, 23)
        Me.cmdAllSelect.TabIndex = 8
        Me.cmdAllSelect.Text = "Select All"
        '
        'cmdLoadContacts
        '
        Me.cmdLoadContacts.Location = New System.Drawing.Point(476, 13)
        Me.cmdLoadContacts.Name = "cmdLoadContacts"
        Me.cmdLoadContacts.Size = New System.Drawing.Size(197, 23)
        Me.cmdLoadContacts.TabIndex = 7
        Me.cmdLoadContacts.Text = "Load Contacts into the Grid Below"
        '
        'cboSort
        '
        Me.cboSort.BackColor = System.Drawing.SystemColors.Window
        Me.cboSort.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboSort.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSort.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboSort.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboSort.Location = New System.Drawing.Point(654, -4)
        Me.cboSort.Name = "cboSort"
        Me.cboSort.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboSort.Size = New System.Drawing.Size(96, 21)
        Me.cboSort.TabIndex = 6
        Me.cboSort.Visible = False
        '
        'dtmCutoffDate
        '
        Me.dtmCutoffDate.HourFormat = VBP_Controls.ctlDateBox.HourFormatType.Format12Hour
        Me.dtmCutoffDate.Location = New System.Drawing.Point(159, 14)
        Me.dtmCutoffDate.MinuteChange = 0
        Me.dtmCutoffDate.MouseIcon = System.Windows.Forms.Cursors.IBeam
        Me.dtmCutoffDate.Name = "dtmCutoffDate"
        Me.dtmCutoffDate.SelLength = 0
        Me.dtmCutoffDate.SelStart = 0
        Me.dtmCutoffDate.SelText = ""
        Me.dtmCutoffDate.ShowCentury = True
        Me.dtmCutoffDate.ShowDateDrop = True
        Me.dtmCutoffDate.ShowSpinner = True
        Me.dtmCutoffDate.ShowTime = False
        Me.dtmCutoffDate.Size = New System.Drawing.Size(97, 21)
        Me.dtmCutoffDate.TabIndex = 1
        Me.dtmCutoffDate.ToolTip = ""
        Me.dtmCutoffDate.UseAMPM = False
        Me.dtmCutoffDate.Value = New Date(0)
        '
        'dtmInvoiceDate
        '
        Me.dtmInvoiceDate.HourFormat = VBP_Controls.ctlDateBox.HourFormatType.Format12Hour
        Me.dtmInvoiceDate.Location = New System.Drawing.Point(159, 65)
        Me.dtmInvoiceDate.MinuteChange = 0
        Me.dtmInvoiceDate.MouseIcon = System.Windows.Forms.Cursors.IBeam
        Me.dtmInvoiceDate.Name = "dtmInvoiceDate"
        Me.dtmInvoiceDate.SelLength = 0
        Me.dtmInvoiceDate.SelStart = 0
        Me.dtmInvoiceDate.SelText = ""
        Me.dtmInvoiceDate.ShowCentury = True
        Me.dtmInvoiceDate.ShowDateDrop = True
        Me.dtmInvoiceDate.ShowSpinner = True
        Me.dtmInvoiceDate.ShowTime = False
        Me.dtmInvoiceDate.Size = New System.Drawing.Size(97, 21)
        Me.dtmInvoiceDate.TabIndex = 3
        Me.dtmInvoiceDate.ToolTip = ""
        Me.dtmInvoiceDate.UseAMPM = False
        Me.dtmInvoiceDate.Value = New Date(0)
        '
        'cmdAllUnselect
        '
        Me.cmdAllUnselect.Location = New System.Drawing.Point(561, 42)
        Me.cmdAllUnselect.Name = "cmdAllUnselect"
        Me.cmdAllUnselect.Size = New System.Drawing.Size(75, 23)
        Me.cmdAllUnselect.TabIndex = 9
        Me.cmdAllUnselect.Text = "Clear All"
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(28, 42)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(125, 17)
        Me.Label4.TabIndex = 32
        Me.Label4.Text = "Bill Starting Date"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(3, 67)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(151, 17)
        Me.Label2.TabIndex = 16
        Me.Label2.Text = "Date to Show on Invoice"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(539, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(110, 17)
        Me.Label1.TabIndex = 13
        Me.Label1.Text = "Sort Order Invisible"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.Label1.Visible = False
        '
        'lblStarting
        '
        Me.lblStarting.BackColor = System.Drawing.SystemColors.Control
        Me.lblStarting.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblStarting.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStarting.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblStarting.Location = New System.Drawing.Point(4, 16)
        Me.lblStarting.Name = "lblStarting"
        Me.lblStarting.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblStarting.Size = New System.Drawing.Size(149, 17)
        Me.lblStarting.TabIndex = 4
        Me.lblStarting.Text = "Bill Through Cut-off Date"
        Me.lblStarting.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblGrdPick
        '
        Me.lblGrdPick.BackColor = System.Drawing.SystemColors.Control
        Me.lblGrdPick.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblGrdPick.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGrdPick.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblGrdPick.Location = New System.Drawing.Point(11, 109)
        Me.lblGrdPick.Name = "lblGrdPick"
        Me.lblGrdPick.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblGrdPick.Size = New System.Drawing.Size(600, 17)
        Me.lblGrdPick.TabIndex = 39
        Me.lblGrdPick.Text = "To avoid invoicing a Contact, clear the checkbox next to the ID.  Click in the he" &
    "ading to sort on that column."
        '
        'TextBox2
        '
        Me.TextBox2.AcceptsReturn = True
        Me.TextBox2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.TextBox2.BackColor = System.Drawing.SystemColors.Window
        Me.TextBox2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextBox2.Location = New System.Drawing.Point(716, 9)
        Me.TextBox2.MaxLength = 0
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextBox2.Size = New System.Drawing.Size(47, 20)
        Me.TextBox2.TabIndex = 42
        Me.TextBox2.TabStop = False
        Me.TextBox2.Text = "250"
        Me.TextBox2.Visible = False
        '
        'TextBox1
        '
        Me.TextBox1.AcceptsReturn = True
        Me.TextBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.TextBox1.BackColor = System.Drawing.SystemColors.Window
        Me.TextBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextBox1.Location = New System.Drawing.Point(529, 9)
        Me.TextBox1.MaxLength = 0
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextBox1.Size = New System.Drawing.Size(181, 20)
        Me.TextBox1.TabIndex = 41
        Me.TextBox1.TabStop = False
        Me.TextBox1.Visible = False
        '
        'tmrLVEvent
        '
        Me.tmrLVEvent.Interval = 50
        '
        'ug2
        '
        Me.ug2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance56.BackColor = System.Drawing.SystemColors.Window
        Appearance56.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.ug2.DisplayLayout.Appearance = Appearance56
        Me.ug2.DisplayLayout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ResizeAllColumns
        Me.ug2.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.ug2.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance11.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance11.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance11.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance11.BorderColor = System.Drawing.SystemColors.Window
        Me.ug2.DisplayLayout.GroupByBox.Appearance = Appearance11
        Appearance12.ForeColor = System.Drawing.SystemColors.GrayText
        Me.ug2.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance12
        Me.ug2.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance13.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance13.BackColor2 = System.Drawing.SystemColors.Control
        Appearance13.BackGradientStyle = Infragistics.Win.GradientStyle.VerticalBump
        Appearance13.ForeColor = System.Drawing.SystemColors.GrayText
        Me.ug2.DisplayLayout.GroupByBox.PromptAppearance = Appearance13
        Me.ug2.DisplayLayout.MaxColScrollRegions = 1
        Me.ug2.DisplayLayout.MaxRowScrollRegions = 1
        Appearance14.BackColor = System.Drawing.SystemColors.Window
        Appearance14.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ug2.DisplayLayout.Override.ActiveCellAppearance = Appearance14
        Appearance15.BackColor = System.Drawing.SystemColors.Highlight
        Appearance15.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.ug2.DisplayLayout.Override.ActiveRowAppearance = Appearance15
        Me.ug2.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.ug2.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance16.BackColor = System.Drawing.SystemColors.Window
        Me.ug2.DisplayLayout.Override.CardAreaAppearance = Appearance16
        Appearance17.BorderColor = System.Drawing.Color.Silver
        Appearance17.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.ug2.DisplayLayout.Override.CellAppearance = Appearance17
        Me.ug2.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.ug2.DisplayLayout.Override.CellPadding = 0
        Appearance18.BackColor = System.Drawing.SystemColors.Control
        Appearance18.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance18.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance18.BackGradientStyle = Infragistics.Win.GradientStyle.VerticalBump
        Appearance18.BorderColor = System.Drawing.SystemColors.Window
        Me.ug2.DisplayLayout.Override.GroupByRowAppearance = Appearance18
        Appearance19.TextHAlignAsString = "Left"
        Me.ug2.DisplayLayout.Override.HeaderAppearance = Appearance19
        Me.ug2.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.ug2.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance20.BackColor = System.Drawing.SystemColors.Window
        Appearance20.BorderColor = System.Drawing.Color.Silver
        Me.ug2.DisplayLayout.Override.RowAppearance = Appearance20
        Me.ug2.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance21.BackColor = System.Drawing.SystemColors.ControlLight
        Me.ug2.DisplayLayout.Override.TemplateAddRowAppearance = Appearance21
        Me.ug2.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.ug2.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.ug2.Location = New System.Drawing.Point(12, 128)
        Me.ug2.Name = "ug2"
        Me.ug2.Size = New System.Drawing.Size(751, 323)
        Me.ug2.TabIndex = 43
        '
        'chkInvPerActivity
        '
        Me.chkInvPerActivity.AutoSize = True
        Me.chkInvPerActivity.BackColor = System.Drawing.SystemColors.Control
        Me.chkInvPerActivity.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkInvPerActivity.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkInvPerActivity.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkInvPerActivity.Location = New System.Drawing.Point(272, 48)
        Me.chkInvPerActivity.Name = "chkInvPerActivity"
        Me.chkInvPerActivity.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkInvPerActivity.Size = New System.Drawing.Size(189, 17)
        Me.chkInvPerActivity.TabIndex = 33
        Me.chkInvPerActivity.Text = "Create an Invoice for each Activity"
        Me.chkInvPerActivity.UseVisualStyleBackColor = False
        '
        'MassInvoicingForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(772, 563)
        Me.Controls.Add(Me.lblGrdPick)
        Me.Controls.Add(Me.cmdProcess)
        Me.Controls.Add(Me.cmdExit)
        Me.Controls.Add(Me.cmdPrint)
        Me.Controls.Add(Me.cmdEMail)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.TextBox2)
        Me.Controls.Add(Me.FraImportInfo)
        Me.Controls.Add(Me.ug2)
        Me.Controls.Add(Me.cmdDebug)
        Me.Controls.Add(Me.picView)
        Me.Controls.Add(Me.frmOutputOptions)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HelpButton = True
        Me.Location = New System.Drawing.Point(4, 24)
        Me.MinimizeBox = False
        Me.Name = "MassInvoicingForm"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Mass Invoicing Module"
        CType(Me.picView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.frmOutputOptions.ResumeLayout(False)
        Me.FraImportInfo.ResumeLayout(False)
        Me.FraImportInfo.PerformLayout()
        CType(Me.ug2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents frmOutputOptions As System.Windows.Forms.GroupBox
    Friend WithEvents cboInvoiceFormat As VBP_Controls.ctlComboBox
    Friend WithEvents Option3 As System.Windows.Forms.RadioButton
    Friend WithEvents Option2 As System.Windows.Forms.RadioButton
    Friend WithEvents Option1 As System.Windows.Forms.RadioButton
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cmdProcess As System.Windows.Forms.Button
    Friend WithEvents cmdExit As System.Windows.Forms.Button
    Friend WithEvents cmdPrint As System.Windows.Forms.Button
    Friend WithEvents cmdEMail As System.Windows.Forms.Button
    Friend WithEvents FraImportInfo As System.Windows.Forms.GroupBox
    Friend WithEvents chkRollDups As System.Windows.Forms.CheckBox
    Friend WithEvents chkInvPerProj As System.Windows.Forms.CheckBox
    Friend WithEvents chkOnlyCompleted As System.Windows.Forms.CheckBox
    Friend WithEvents cmdAllSelect As System.Windows.Forms.Button
    Friend WithEvents cmdLoadContacts As System.Windows.Forms.Button
    Friend WithEvents cboSort As System.Windows.Forms.ComboBox
    Friend WithEvents dtmCutoffDate As VBP_Controls.ctlDateBox
    Friend WithEvents dtmInvoiceDate As VBP_Controls.ctlDateBox
    Friend WithEvents cmdAllUnselect As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblStarting As System.Windows.Forms.Label
    Friend WithEvents lblGrdPick As System.Windows.Forms.Label
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents tmrLVEvent As System.Windows.Forms.Timer
    Friend WithEvents ug2 As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents chkInvPerActivity As System.Windows.Forms.CheckBox

End Class
