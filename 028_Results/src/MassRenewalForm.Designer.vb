<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MassRenewalForm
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
	Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
	Friend WithEvents picView As System.Windows.Forms.PictureBox
	Friend WithEvents cmdDebug As System.Windows.Forms.Button
	Friend WithEvents Images As System.Windows.Forms.ImageList
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MassRenewalForm))
		Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
		Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
		Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
		Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
		Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
		Dim Appearance12 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
		Dim Appearance11 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
		Dim Appearance13 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
		Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
		Dim Appearance10 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
		Dim Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
		Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.picView = New System.Windows.Forms.PictureBox()
		Me.cmdDebug = New System.Windows.Forms.Button()
		Me.Images = New System.Windows.Forms.ImageList(Me.components)
		Me.cmdProcess = New System.Windows.Forms.Button()
		Me.cmdExit = New System.Windows.Forms.Button()
		Me.cmdPrint = New System.Windows.Forms.Button()
		Me.cmdEMail = New System.Windows.Forms.Button()
		Me.FraImportInfo = New System.Windows.Forms.GroupBox()
		Me.cmdAllSelect = New System.Windows.Forms.Button()
		Me.cmdLoadContacts = New System.Windows.Forms.Button()
		Me.cboSort = New System.Windows.Forms.ComboBox()
		Me.dtmInvoiceDate = New VBP_Controls.ctlDateBox()
		Me.cmdAllUnselect = New System.Windows.Forms.Button()
		Me.dtmCutoffDate = New VBP_Controls.ctlDateBox()
		Me.dtmStartDate = New VBP_Controls.ctlDateBox()
		Me.Label4 = New System.Windows.Forms.Label()
		Me.lblStarting = New System.Windows.Forms.Label()
		Me.Label2 = New System.Windows.Forms.Label()
		Me.Label1 = New System.Windows.Forms.Label()
		Me.lblGrdPick = New System.Windows.Forms.Label()
		Me.ug2 = New Infragistics.Win.UltraWinGrid.UltraGrid()
		Me.TextBox2 = New System.Windows.Forms.TextBox()
		Me.TextBox1 = New System.Windows.Forms.TextBox()
		Me.tmrLVEvent = New System.Windows.Forms.Timer(Me.components)
		Me.cmdExtendExpiration = New System.Windows.Forms.Button()
		CType(Me.picView, System.ComponentModel.ISupportInitialize).BeginInit()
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
		Me.picView.TabIndex = 18
		Me.picView.TabStop = False
		Me.picView.Visible = False
		'
		'cmdDebug
		'
		Me.cmdDebug.BackColor = System.Drawing.SystemColors.Control
		Me.cmdDebug.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdDebug.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdDebug.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdDebug.Location = New System.Drawing.Point(712, 12)
		Me.cmdDebug.Name = "cmdDebug"
		Me.cmdDebug.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdDebug.Size = New System.Drawing.Size(76, 21)
		Me.cmdDebug.TabIndex = 6
		Me.cmdDebug.Text = "debug"
		Me.cmdDebug.UseVisualStyleBackColor = False
		Me.cmdDebug.Visible = False
		'
		'Images
		'
		Me.Images.ImageStream = CType(resources.GetObject("Images.ImageStream"), System.Windows.Forms.ImageListStreamer)
		Me.Images.TransparentColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.Images.Images.SetKeyName(0, "UnChecked")
		Me.Images.Images.SetKeyName(1, "Checked")
		'
		'cmdProcess
		'
		Me.cmdProcess.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
		Me.cmdProcess.Location = New System.Drawing.Point(250, 441)
		Me.cmdProcess.Name = "cmdProcess"
		Me.cmdProcess.Size = New System.Drawing.Size(184, 36)
		Me.cmdProcess.TabIndex = 20
		Me.cmdProcess.Text = "Invoice Selected Contacts and Extend Expiration Dates"
		'
		'cmdExit
		'
		Me.cmdExit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
		Me.cmdExit.Location = New System.Drawing.Point(811, 448)
		Me.cmdExit.Name = "cmdExit"
		Me.cmdExit.Size = New System.Drawing.Size(75, 23)
		Me.cmdExit.TabIndex = 22
		Me.cmdExit.Text = "Cancel"
		'
		'cmdPrint
		'
		Me.cmdPrint.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
		Me.cmdPrint.Location = New System.Drawing.Point(647, 448)
		Me.cmdPrint.Name = "cmdPrint"
		Me.cmdPrint.Size = New System.Drawing.Size(154, 23)
		Me.cmdPrint.TabIndex = 23
		Me.cmdPrint.Text = "Print Completed Invoices"
		'
		'cmdEMail
		'
		Me.cmdEMail.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
		Me.cmdEMail.Location = New System.Drawing.Point(647, 448)
		Me.cmdEMail.Name = "cmdEMail"
		Me.cmdEMail.Size = New System.Drawing.Size(155, 23)
		Me.cmdEMail.TabIndex = 24
		Me.cmdEMail.Text = "E-Mail Completed Invoices"
		Me.cmdEMail.Visible = False
		'
		'FraImportInfo
		'
		Me.FraImportInfo.BackColor = System.Drawing.SystemColors.Control
		Me.FraImportInfo.Controls.Add(Me.cmdAllSelect)
		Me.FraImportInfo.Controls.Add(Me.cmdLoadContacts)
		Me.FraImportInfo.Controls.Add(Me.cboSort)
		Me.FraImportInfo.Controls.Add(Me.dtmInvoiceDate)
		Me.FraImportInfo.Controls.Add(Me.cmdAllUnselect)
		Me.FraImportInfo.Controls.Add(Me.dtmCutoffDate)
		Me.FraImportInfo.Controls.Add(Me.dtmStartDate)
		Me.FraImportInfo.Controls.Add(Me.Label4)
		Me.FraImportInfo.Controls.Add(Me.lblStarting)
		Me.FraImportInfo.Controls.Add(Me.Label2)
		Me.FraImportInfo.Controls.Add(Me.Label1)
		Me.FraImportInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FraImportInfo.ForeColor = System.Drawing.SystemColors.ControlText
		Me.FraImportInfo.Location = New System.Drawing.Point(12, 12)
		Me.FraImportInfo.Name = "FraImportInfo"
		Me.FraImportInfo.Padding = New System.Windows.Forms.Padding(0)
		Me.FraImportInfo.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.FraImportInfo.Size = New System.Drawing.Size(874, 82)
		Me.FraImportInfo.TabIndex = 25
		Me.FraImportInfo.TabStop = False
		Me.FraImportInfo.Text = " Renewal Invoicing Options "
		'
		'cmdAllSelect
		'
		Me.cmdAllSelect.Location = New System.Drawing.Point(520, 48)
		Me.cmdAllSelect.Name = "cmdAllSelect"
		Me.cmdAllSelect.Size = New System.Drawing.Size(87, 23)
		Me.cmdAllSelect.TabIndex = 4
		Me.cmdAllSelect.Text = "Select All"
		'
		'cmdLoadContacts
		'
		Me.cmdLoadContacts.Location = New System.Drawing.Point(520, 18)
		Me.cmdLoadContacts.Name = "cmdLoadContacts"
		Me.cmdLoadContacts.Size = New System.Drawing.Size(197, 23)
		Me.cmdLoadContacts.TabIndex = 3
		Me.cmdLoadContacts.Text = "Show Proposed Renewal Invoices"
		'
		'cboSort
		'
		Me.cboSort.BackColor = System.Drawing.SystemColors.Window
		Me.cboSort.Cursor = System.Windows.Forms.Cursors.Default
		Me.cboSort.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboSort.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cboSort.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboSort.Location = New System.Drawing.Point(624, -4)
		Me.cboSort.Name = "cboSort"
		Me.cboSort.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cboSort.Size = New System.Drawing.Size(96, 21)
		Me.cboSort.TabIndex = 3
		Me.cboSort.Visible = False
		'
		'dtmInvoiceDate
		'
		Me.dtmInvoiceDate.HourFormat = VBP_Controls.ctlDateBox.HourFormatType.Format12Hour
		Me.dtmInvoiceDate.Location = New System.Drawing.Point(248, 46)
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
		Me.dtmInvoiceDate.Size = New System.Drawing.Size(84, 21)
		Me.dtmInvoiceDate.TabIndex = 2
		Me.dtmInvoiceDate.ToolTip = ""
		Me.dtmInvoiceDate.UseAMPM = False
		Me.dtmInvoiceDate.Value = New Date(CType(0, Long))
		'
		'cmdAllUnselect
		'
		Me.cmdAllUnselect.Location = New System.Drawing.Point(615, 48)
		Me.cmdAllUnselect.Name = "cmdAllUnselect"
		Me.cmdAllUnselect.Size = New System.Drawing.Size(87, 23)
		Me.cmdAllUnselect.TabIndex = 5
		Me.cmdAllUnselect.Text = "Clear All"
		'
		'dtmCutoffDate
		'
		Me.dtmCutoffDate.HourFormat = VBP_Controls.ctlDateBox.HourFormatType.Format12Hour
		Me.dtmCutoffDate.Location = New System.Drawing.Point(421, 20)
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
		Me.dtmCutoffDate.Size = New System.Drawing.Size(84, 21)
		Me.dtmCutoffDate.TabIndex = 1
		Me.dtmCutoffDate.ToolTip = ""
		Me.dtmCutoffDate.UseAMPM = False
		Me.dtmCutoffDate.Value = New Date(CType(0, Long))
		'
		'dtmStartDate
		'
		Me.dtmStartDate.HourFormat = VBP_Controls.ctlDateBox.HourFormatType.Format12Hour
		Me.dtmStartDate.Location = New System.Drawing.Point(248, 20)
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
		Me.dtmStartDate.Size = New System.Drawing.Size(84, 21)
		Me.dtmStartDate.TabIndex = 0
		Me.dtmStartDate.ToolTip = ""
		Me.dtmStartDate.UseAMPM = False
		Me.dtmStartDate.Value = New Date(CType(0, Long))
		'
		'Label4
		'
		Me.Label4.BackColor = System.Drawing.SystemColors.Control
		Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label4.Location = New System.Drawing.Point(8, 24)
		Me.Label4.Name = "Label4"
		Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label4.Size = New System.Drawing.Size(237, 17)
		Me.Label4.TabIndex = 23
		Me.Label4.Text = "Billable Groups with Expiration Date Greater than:"
		Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'lblStarting
		'
		Me.lblStarting.BackColor = System.Drawing.SystemColors.Control
		Me.lblStarting.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblStarting.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblStarting.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblStarting.Location = New System.Drawing.Point(338, 24)
		Me.lblStarting.Name = "lblStarting"
		Me.lblStarting.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblStarting.Size = New System.Drawing.Size(77, 17)
		Me.lblStarting.TabIndex = 22
		Me.lblStarting.Text = "and Less than:"
		Me.lblStarting.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'Label2
		'
		Me.Label2.BackColor = System.Drawing.SystemColors.Control
		Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label2.Location = New System.Drawing.Point(48, 48)
		Me.Label2.Name = "Label2"
		Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label2.Size = New System.Drawing.Size(197, 17)
		Me.Label2.TabIndex = 10
		Me.Label2.Text = "Date to Show on Renewal Invoice:"
		Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'Label1
		'
		Me.Label1.BackColor = System.Drawing.SystemColors.Control
		Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label1.Location = New System.Drawing.Point(469, 0)
		Me.Label1.Name = "Label1"
		Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label1.Size = New System.Drawing.Size(151, 17)
		Me.Label1.TabIndex = 7
		Me.Label1.Text = "List Clients to Invoice Sorted By"
		Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
		Me.Label1.Visible = False
		'
		'lblGrdPick
		'
		Me.lblGrdPick.BackColor = System.Drawing.SystemColors.Control
		Me.lblGrdPick.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblGrdPick.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblGrdPick.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblGrdPick.Location = New System.Drawing.Point(13, 110)
		Me.lblGrdPick.Name = "lblGrdPick"
		Me.lblGrdPick.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblGrdPick.Size = New System.Drawing.Size(600, 17)
		Me.lblGrdPick.TabIndex = 26
		Me.lblGrdPick.Text = "To avoid invoicing a Contact, clear the checkbox next to the Contact ID."
		'
		'ug2
		'
		Me.ug2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Appearance1.BackColor = System.Drawing.SystemColors.Window
		Appearance1.BorderColor = System.Drawing.SystemColors.InactiveCaption
		Me.ug2.DisplayLayout.Appearance = Appearance1
		Me.ug2.DisplayLayout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ExtendLastColumn
		Me.ug2.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
		Me.ug2.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.False
		Appearance2.BackColor = System.Drawing.SystemColors.ActiveBorder
		Appearance2.BackColor2 = System.Drawing.SystemColors.ControlDark
		Appearance2.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
		Appearance2.BorderColor = System.Drawing.SystemColors.Window
		Me.ug2.DisplayLayout.GroupByBox.Appearance = Appearance2
		Appearance3.ForeColor = System.Drawing.SystemColors.GrayText
		Me.ug2.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance3
		Me.ug2.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
		Appearance4.BackColor = System.Drawing.SystemColors.ControlLightLight
		Appearance4.BackColor2 = System.Drawing.SystemColors.Control
		Appearance4.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
		Appearance4.ForeColor = System.Drawing.SystemColors.GrayText
		Me.ug2.DisplayLayout.GroupByBox.PromptAppearance = Appearance4
		Me.ug2.DisplayLayout.MaxColScrollRegions = 1
		Me.ug2.DisplayLayout.MaxRowScrollRegions = 1
		Appearance5.BackColor = System.Drawing.SystemColors.Window
		Appearance5.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ug2.DisplayLayout.Override.ActiveCellAppearance = Appearance5
		Appearance12.BackColor = System.Drawing.SystemColors.Highlight
		Appearance12.ForeColor = System.Drawing.SystemColors.HighlightText
		Me.ug2.DisplayLayout.Override.ActiveRowAppearance = Appearance12
		Me.ug2.DisplayLayout.Override.AllowColMoving = Infragistics.Win.UltraWinGrid.AllowColMoving.NotAllowed
		Me.ug2.DisplayLayout.Override.AllowColSwapping = Infragistics.Win.UltraWinGrid.AllowColSwapping.NotAllowed
		Me.ug2.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
		Me.ug2.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
		Appearance11.BackColor = System.Drawing.SystemColors.Window
		Me.ug2.DisplayLayout.Override.CardAreaAppearance = Appearance11
		Appearance13.BorderColor = System.Drawing.Color.Silver
		Appearance13.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
		Me.ug2.DisplayLayout.Override.CellAppearance = Appearance13
		Me.ug2.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
		Me.ug2.DisplayLayout.Override.CellPadding = 0
		Appearance8.BackColor = System.Drawing.SystemColors.Control
		Appearance8.BackColor2 = System.Drawing.SystemColors.ControlDark
		Appearance8.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
		Appearance8.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
		Appearance8.BorderColor = System.Drawing.SystemColors.Window
		Me.ug2.DisplayLayout.Override.GroupByRowAppearance = Appearance8
		Appearance10.TextHAlignAsString = "Left"
		Me.ug2.DisplayLayout.Override.HeaderAppearance = Appearance10
		Me.ug2.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortSingle
		Me.ug2.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
		Appearance9.BackColor = System.Drawing.SystemColors.Window
		Appearance9.BorderColor = System.Drawing.Color.Silver
		Me.ug2.DisplayLayout.Override.RowAppearance = Appearance9
		Me.ug2.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.False
		Me.ug2.DisplayLayout.Override.SelectTypeCell = Infragistics.Win.UltraWinGrid.SelectType.[Single]
		Appearance7.BackColor = System.Drawing.SystemColors.ControlLight
		Me.ug2.DisplayLayout.Override.TemplateAddRowAppearance = Appearance7
		Me.ug2.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
		Me.ug2.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
		Me.ug2.Location = New System.Drawing.Point(12, 130)
		Me.ug2.Name = "ug2"
		Me.ug2.Size = New System.Drawing.Size(877, 305)
		Me.ug2.TabIndex = 44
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
		Me.TextBox2.Location = New System.Drawing.Point(832, 112)
		Me.TextBox2.MaxLength = 0
		Me.TextBox2.Name = "TextBox2"
		Me.TextBox2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.TextBox2.Size = New System.Drawing.Size(47, 20)
		Me.TextBox2.TabIndex = 46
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
		Me.TextBox1.Location = New System.Drawing.Point(645, 112)
		Me.TextBox1.MaxLength = 0
		Me.TextBox1.Name = "TextBox1"
		Me.TextBox1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.TextBox1.Size = New System.Drawing.Size(181, 20)
		Me.TextBox1.TabIndex = 45
		Me.TextBox1.TabStop = False
		Me.TextBox1.Visible = False
		'
		'tmrLVEvent
		'
		Me.tmrLVEvent.Interval = 50
		'
		'cmdExtendExpiration
		'
		Me.cmdExtendExpiration.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
		Me.cmdExtendExpiration.Location = New System.Drawing.Point(459, 441)
		Me.cmdExtendExpiration.Name = "cmdExtendExpiration"
		Me.cmdExtendExpiration.Size = New System.Drawing.Size(182, 36)
		Me.cmdExtendExpiration.TabIndex = 47
		Me.cmdExtendExpiration.Text = "Extend Expiration Dates without creating any Invoices"
		'
		'MassRenewalForm
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.AutoSize = True
		Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ClientSize = New System.Drawing.Size(901, 484)
		Me.Controls.Add(Me.cmdExtendExpiration)
		Me.Controls.Add(Me.TextBox2)
		Me.Controls.Add(Me.TextBox1)
		Me.Controls.Add(Me.ug2)
		Me.Controls.Add(Me.lblGrdPick)
		Me.Controls.Add(Me.FraImportInfo)
		Me.Controls.Add(Me.cmdProcess)
		Me.Controls.Add(Me.cmdExit)
		Me.Controls.Add(Me.cmdEMail)
		Me.Controls.Add(Me.picView)
		Me.Controls.Add(Me.cmdDebug)
		Me.Controls.Add(Me.cmdPrint)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.HelpButton = True
		Me.Location = New System.Drawing.Point(4, 24)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "MassRenewalForm"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowIcon = False
		Me.ShowInTaskbar = False
		Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "Mass Renewal Module"
		CType(Me.picView, System.ComponentModel.ISupportInitialize).EndInit()
		Me.FraImportInfo.ResumeLayout(False)
		CType(Me.ug2, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
	Friend WithEvents cmdProcess As System.Windows.Forms.Button
	Friend WithEvents cmdExit As System.Windows.Forms.Button
	Friend WithEvents cmdPrint As System.Windows.Forms.Button
	Friend WithEvents cmdEMail As System.Windows.Forms.Button
	Friend WithEvents FraImportInfo As System.Windows.Forms.GroupBox
	Friend WithEvents cmdAllSelect As System.Windows.Forms.Button
	Friend WithEvents cmdLoadContacts As System.Windows.Forms.Button
	Friend WithEvents cboSort As System.Windows.Forms.ComboBox
	Friend WithEvents dtmInvoiceDate As VBP_Controls.ctlDateBox
	Friend WithEvents cmdAllUnselect As System.Windows.Forms.Button
	Friend WithEvents dtmCutoffDate As VBP_Controls.ctlDateBox
	Friend WithEvents dtmStartDate As VBP_Controls.ctlDateBox
	Friend WithEvents Label4 As System.Windows.Forms.Label
	Friend WithEvents lblStarting As System.Windows.Forms.Label
	Friend WithEvents Label2 As System.Windows.Forms.Label
	Friend WithEvents Label1 As System.Windows.Forms.Label
	Friend WithEvents lblGrdPick As System.Windows.Forms.Label
	Friend WithEvents ug2 As Infragistics.Win.UltraWinGrid.UltraGrid
	Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
	Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
	Friend WithEvents tmrLVEvent As System.Windows.Forms.Timer
	Friend WithEvents cmdExtendExpiration As System.Windows.Forms.Button
#End Region
End Class
