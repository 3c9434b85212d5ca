Partial Class DORLEDEX_Remittance
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DORLEDEX_Remittance))
        Dim Appearance1 As New Infragistics.Win.Appearance
        Dim Appearance2 As New Infragistics.Win.Appearance
        Dim Appearance3 As New Infragistics.Win.Appearance
        Dim Appearance4 As New Infragistics.Win.Appearance
        Dim Appearance5 As New Infragistics.Win.Appearance
        Dim Appearance6 As New Infragistics.Win.Appearance
        Dim Appearance7 As New Infragistics.Win.Appearance
        Dim Appearance8 As New Infragistics.Win.Appearance
        Dim Appearance9 As New Infragistics.Win.Appearance
        Dim Appearance10 As New Infragistics.Win.Appearance
        Dim Appearance11 As New Infragistics.Win.Appearance
        Dim Appearance12 As New Infragistics.Win.Appearance
        Dim Appearance13 As New Infragistics.Win.Appearance
        Dim Appearance14 As New Infragistics.Win.Appearance
        Dim Appearance15 As New Infragistics.Win.Appearance
        Dim Appearance16 As New Infragistics.Win.Appearance
        Dim Appearance17 As New Infragistics.Win.Appearance
        Dim Appearance18 As New Infragistics.Win.Appearance
        Dim Appearance19 As New Infragistics.Win.Appearance
        Dim Appearance20 As New Infragistics.Win.Appearance
        Dim Appearance21 As New Infragistics.Win.Appearance
        Dim Appearance22 As New Infragistics.Win.Appearance
        Dim Appearance23 As New Infragistics.Win.Appearance
        Dim Appearance24 As New Infragistics.Win.Appearance
        Dim Appearance25 As New Infragistics.Win.Appearance
        Dim Appearance26 As New Infragistics.Win.Appearance
        Dim ColScrollRegion1 As Infragistics.Win.UltraWinGrid.ColScrollRegion = New Infragistics.Win.UltraWinGrid.ColScrollRegion(0)
        Dim ColScrollRegion2 As Infragistics.Win.UltraWinGrid.ColScrollRegion = New Infragistics.Win.UltraWinGrid.ColScrollRegion(0)
        Dim ColScrollRegion3 As Infragistics.Win.UltraWinGrid.ColScrollRegion = New Infragistics.Win.UltraWinGrid.ColScrollRegion(0)
        Dim ColScrollRegion4 As Infragistics.Win.UltraWinGrid.ColScrollRegion = New Infragistics.Win.UltraWinGrid.ColScrollRegion(0)
        Dim ColScrollRegion5 As Infragistics.Win.UltraWinGrid.ColScrollRegion = New Infragistics.Win.UltraWinGrid.ColScrollRegion(726)
        Dim ColScrollRegion6 As Infragistics.Win.UltraWinGrid.ColScrollRegion = New Infragistics.Win.UltraWinGrid.ColScrollRegion(92)
        Dim Appearance27 As New Infragistics.Win.Appearance
        Dim Appearance28 As New Infragistics.Win.Appearance
        Dim Appearance29 As New Infragistics.Win.Appearance
        Dim Appearance30 As New Infragistics.Win.Appearance
        Dim Appearance31 As New Infragistics.Win.Appearance
        Dim Appearance32 As New Infragistics.Win.Appearance
        Dim Appearance33 As New Infragistics.Win.Appearance
        Dim Appearance34 As New Infragistics.Win.Appearance
        Dim Appearance35 As New Infragistics.Win.Appearance
        Dim Appearance36 As New Infragistics.Win.Appearance
        Dim Appearance37 As New Infragistics.Win.Appearance
        Dim Appearance38 As New Infragistics.Win.Appearance
        Dim Appearance39 As New Infragistics.Win.Appearance
        Dim Appearance40 As New Infragistics.Win.Appearance
        Dim Appearance41 As New Infragistics.Win.Appearance
        Dim Appearance42 As New Infragistics.Win.Appearance
        Dim Appearance43 As New Infragistics.Win.Appearance
        Dim Appearance44 As New Infragistics.Win.Appearance
        Dim Appearance45 As New Infragistics.Win.Appearance
        Dim Appearance46 As New Infragistics.Win.Appearance
        Dim Appearance47 As New Infragistics.Win.Appearance
        Dim Appearance48 As New Infragistics.Win.Appearance
        Dim Appearance49 As New Infragistics.Win.Appearance
        Dim Appearance50 As New Infragistics.Win.Appearance
        Dim Appearance51 As New Infragistics.Win.Appearance
        Dim Appearance52 As New Infragistics.Win.Appearance
        Dim Appearance53 As New Infragistics.Win.Appearance
        Dim Appearance54 As New Infragistics.Win.Appearance
        Dim Appearance55 As New Infragistics.Win.Appearance
        Dim Appearance56 As New Infragistics.Win.Appearance
        Dim Appearance57 As New Infragistics.Win.Appearance
        Dim Appearance58 As New Infragistics.Win.Appearance
        Dim Appearance59 As New Infragistics.Win.Appearance
        Dim Appearance60 As New Infragistics.Win.Appearance
        Dim ColScrollRegion7 As Infragistics.Win.UltraWinGrid.ColScrollRegion = New Infragistics.Win.UltraWinGrid.ColScrollRegion(0)
        Dim ColScrollRegion8 As Infragistics.Win.UltraWinGrid.ColScrollRegion = New Infragistics.Win.UltraWinGrid.ColScrollRegion(0)
        Dim ColScrollRegion9 As Infragistics.Win.UltraWinGrid.ColScrollRegion = New Infragistics.Win.UltraWinGrid.ColScrollRegion(0)
        Dim ColScrollRegion10 As Infragistics.Win.UltraWinGrid.ColScrollRegion = New Infragistics.Win.UltraWinGrid.ColScrollRegion(726)
        Dim ColScrollRegion11 As Infragistics.Win.UltraWinGrid.ColScrollRegion = New Infragistics.Win.UltraWinGrid.ColScrollRegion(99)
        Dim Appearance61 As New Infragistics.Win.Appearance
        Dim Appearance62 As New Infragistics.Win.Appearance
        Dim Appearance63 As New Infragistics.Win.Appearance
        Dim Appearance64 As New Infragistics.Win.Appearance
        Dim Appearance65 As New Infragistics.Win.Appearance
        Dim Appearance66 As New Infragistics.Win.Appearance
        Dim Appearance67 As New Infragistics.Win.Appearance
        Dim Appearance68 As New Infragistics.Win.Appearance
        Dim Appearance69 As New Infragistics.Win.Appearance
        Dim EditorButton1 As Infragistics.Win.UltraWinEditors.EditorButton = New Infragistics.Win.UltraWinEditors.EditorButton("EB2")
        Dim Appearance70 As New Infragistics.Win.Appearance
        Dim EditorButton2 As Infragistics.Win.UltraWinEditors.EditorButton = New Infragistics.Win.UltraWinEditors.EditorButton("EB2")
        Dim Appearance71 As New Infragistics.Win.Appearance
        Dim Appearance72 As New Infragistics.Win.Appearance
        Dim Appearance73 As New Infragistics.Win.Appearance
        Dim Appearance74 As New Infragistics.Win.Appearance
        Dim Appearance75 As New Infragistics.Win.Appearance
        Dim Appearance76 As New Infragistics.Win.Appearance
        Dim Appearance77 As New Infragistics.Win.Appearance
        Dim Appearance78 As New Infragistics.Win.Appearance
        Dim Appearance79 As New Infragistics.Win.Appearance
        Dim Appearance80 As New Infragistics.Win.Appearance
        Dim Appearance81 As New Infragistics.Win.Appearance
        Dim Appearance82 As New Infragistics.Win.Appearance
        Dim Appearance83 As New Infragistics.Win.Appearance
        Dim Appearance84 As New Infragistics.Win.Appearance
        Dim Appearance85 As New Infragistics.Win.Appearance
        Dim Appearance86 As New Infragistics.Win.Appearance
        Dim Appearance87 As New Infragistics.Win.Appearance
        Dim Appearance88 As New Infragistics.Win.Appearance
        Dim Appearance89 As New Infragistics.Win.Appearance
        Dim Appearance90 As New Infragistics.Win.Appearance
        Dim Appearance91 As New Infragistics.Win.Appearance
        Dim Appearance92 As New Infragistics.Win.Appearance
        Dim Appearance93 As New Infragistics.Win.Appearance
        Dim Appearance94 As New Infragistics.Win.Appearance
        Dim Appearance95 As New Infragistics.Win.Appearance
        Dim Appearance96 As New Infragistics.Win.Appearance
        Dim Appearance97 As New Infragistics.Win.Appearance
        Dim Appearance98 As New Infragistics.Win.Appearance
        Dim Appearance99 As New Infragistics.Win.Appearance
        Dim Appearance100 As New Infragistics.Win.Appearance
        Dim Appearance101 As New Infragistics.Win.Appearance
        Dim Appearance102 As New Infragistics.Win.Appearance
        Dim Appearance103 As New Infragistics.Win.Appearance
        Dim Appearance104 As New Infragistics.Win.Appearance
        Dim Appearance105 As New Infragistics.Win.Appearance
        Dim Appearance106 As New Infragistics.Win.Appearance
        Dim Appearance107 As New Infragistics.Win.Appearance
        Dim Appearance108 As New Infragistics.Win.Appearance
        Dim Appearance109 As New Infragistics.Win.Appearance
        Dim Appearance110 As New Infragistics.Win.Appearance
        Dim Appearance111 As New Infragistics.Win.Appearance
        Dim Appearance112 As New Infragistics.Win.Appearance
        Dim Appearance113 As New Infragistics.Win.Appearance
        Dim Appearance114 As New Infragistics.Win.Appearance
        Dim Appearance115 As New Infragistics.Win.Appearance
        Dim Appearance116 As New Infragistics.Win.Appearance
        Dim Appearance117 As New Infragistics.Win.Appearance
        Dim Appearance118 As New Infragistics.Win.Appearance
        Dim Appearance119 As New Infragistics.Win.Appearance
        Dim Appearance120 As New Infragistics.Win.Appearance
        Dim Appearance121 As New Infragistics.Win.Appearance
        Dim Appearance122 As New Infragistics.Win.Appearance
        Dim Appearance123 As New Infragistics.Win.Appearance
        Dim Appearance124 As New Infragistics.Win.Appearance
        Dim Appearance125 As New Infragistics.Win.Appearance
        Dim Appearance126 As New Infragistics.Win.Appearance
        Dim Appearance127 As New Infragistics.Win.Appearance
        Dim Appearance128 As New Infragistics.Win.Appearance
        Dim Appearance129 As New Infragistics.Win.Appearance
        Dim Appearance130 As New Infragistics.Win.Appearance
        Dim Appearance131 As New Infragistics.Win.Appearance
        Dim EditorButton3 As Infragistics.Win.UltraWinEditors.EditorButton = New Infragistics.Win.UltraWinEditors.EditorButton("EB2")
        Dim Appearance132 As New Infragistics.Win.Appearance
        Dim Appearance133 As New Infragistics.Win.Appearance
        Dim Appearance134 As New Infragistics.Win.Appearance
        Dim Appearance135 As New Infragistics.Win.Appearance
        Dim Appearance136 As New Infragistics.Win.Appearance
        Dim Appearance137 As New Infragistics.Win.Appearance
        Dim Appearance138 As New Infragistics.Win.Appearance
        Dim Appearance139 As New Infragistics.Win.Appearance
        Dim Appearance140 As New Infragistics.Win.Appearance
        Dim Appearance141 As New Infragistics.Win.Appearance
        Dim Appearance142 As New Infragistics.Win.Appearance
        Dim Appearance143 As New Infragistics.Win.Appearance
        Dim Appearance144 As New Infragistics.Win.Appearance
        Dim EditorButton4 As Infragistics.Win.UltraWinEditors.EditorButton = New Infragistics.Win.UltraWinEditors.EditorButton("EB2")
        Dim Appearance145 As New Infragistics.Win.Appearance
        Dim EditorButton5 As Infragistics.Win.UltraWinEditors.EditorButton = New Infragistics.Win.UltraWinEditors.EditorButton("EB2")
        Dim Appearance146 As New Infragistics.Win.Appearance
        Me.txtIDDonor = New System.Windows.Forms.TextBox
        Me.cmdContactFindDonor = New System.Windows.Forms.Button
        Me.lblOnlyContact = New System.Windows.Forms.Label
        Me.txtIDReceipt = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.cboPayMethod = New Infragistics.Win.UltraWinGrid.UltraCombo
        Me.lblStarting = New System.Windows.Forms.Label
        Me.txtCheckNo = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtTotAmt = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.cmdClear = New System.Windows.Forms.Button
        Me.cmdSave = New System.Windows.Forms.Button
        Me.cmdExit = New System.Windows.Forms.Button
        Me.txtAddressDonor = New System.Windows.Forms.TextBox
        Me.txtAddressReceipt = New System.Windows.Forms.TextBox
        Me.txtRemaining = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.udropClass = New Infragistics.Win.UltraWinGrid.UltraDropDown
        Me.spltA = New System.Windows.Forms.SplitContainer
        Me.Label5 = New System.Windows.Forms.Label
        Me.ug2 = New Infragistics.Win.UltraWinGrid.UltraGrid
        Me.udropInvDonor = New Infragistics.Win.UltraWinGrid.UltraDropDown
        Me.udropInvJob = New Infragistics.Win.UltraWinGrid.UltraDropDown
        Me.ugInv = New Infragistics.Win.UltraWinGrid.UltraGrid
        Me.Label7 = New System.Windows.Forms.Label
        Me.uteContrSrch = New Infragistics.Win.UltraWinEditors.UltraTextEditor
        Me.uteInvSrch = New Infragistics.Win.UltraWinEditors.UltraTextEditor
        Me.udropType = New Infragistics.Win.UltraWinGrid.UltraDropDown
        Me.cmdContactAddDonor = New System.Windows.Forms.Button
        Me.cmdContactOpenDonor = New System.Windows.Forms.Button
        Me.ttSearch = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdContactOpenReceipt = New System.Windows.Forms.Button
        Me.cmdContactAddReceipt = New System.Windows.Forms.Button
        Me.cmdContactFindReceipt = New System.Windows.Forms.Button
        Me.txtDisplayNameDonor = New System.Windows.Forms.TextBox
        Me.txtDisplayNameReceipt = New System.Windows.Forms.TextBox
        Me.txtAmtSoFar = New System.Windows.Forms.TextBox
        Me.cmdSaveAndExit = New System.Windows.Forms.Button
        Me.udropSubType = New Infragistics.Win.UltraWinGrid.UltraDropDown
        Me.udropProduct = New Infragistics.Win.UltraWinGrid.UltraDropDown
        Me.udropSplitID = New Infragistics.Win.UltraWinGrid.UltraDropDown
        Me.cmdEditor = New System.Windows.Forms.Button
        Me.udropJob = New Infragistics.Win.UltraWinGrid.UltraDropDown
        Me.uteContrViewSplits = New Infragistics.Win.UltraWinEditors.UltraTextEditor
        Me.udropInv = New Infragistics.Win.UltraWinGrid.UltraDropDown
        Me.uteInvClear = New Infragistics.Win.UltraWinEditors.UltraTextEditor
        Me.Label4 = New System.Windows.Forms.Label
        Me.dtmDate = New VBP_Controls.ctlDateBox
        Me.tmrRemit = New System.Windows.Forms.Timer(Me.components)
        Me.cmdEdit = New System.Windows.Forms.Button
        Me.txtRemitID = New System.Windows.Forms.TextBox
        Me.lblEdit = New System.Windows.Forms.Label
        Me.txtContrCnt = New System.Windows.Forms.TextBox
        Me.txtInvCnt = New System.Windows.Forms.TextBox
        Me.txtStatus = New System.Windows.Forms.TextBox
        Me.cmdAudit = New System.Windows.Forms.Button
        Me.uteContribClear = New Infragistics.Win.UltraWinEditors.UltraTextEditor
        CType(Me.cboPayMethod, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.udropClass, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.spltA.Panel1.SuspendLayout()
        Me.spltA.Panel2.SuspendLayout()
        Me.spltA.SuspendLayout()
        CType(Me.ug2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.udropInvDonor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.udropInvJob, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ugInv, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.uteContrSrch, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.uteInvSrch, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.udropType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.udropSubType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.udropProduct, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.udropSplitID, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.udropJob, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.uteContrViewSplits, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.udropInv, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.uteInvClear, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.uteContribClear, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txtIDDonor
        '
        Me.txtIDDonor.AcceptsReturn = True
        Me.txtIDDonor.BackColor = System.Drawing.SystemColors.Window
        Me.txtIDDonor.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtIDDonor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtIDDonor.ForeColor = System.Drawing.Color.Black
        Me.txtIDDonor.Location = New System.Drawing.Point(62, 9)
        Me.txtIDDonor.MaxLength = 0
        Me.txtIDDonor.Name = "txtIDDonor"
        Me.txtIDDonor.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtIDDonor.Size = New System.Drawing.Size(56, 20)
        Me.txtIDDonor.TabIndex = 0
        '
        'cmdContactFindDonor
        '
        Me.cmdContactFindDonor.Image = CType(resources.GetObject("cmdContactFindDonor.Image"), System.Drawing.Image)
        Me.cmdContactFindDonor.Location = New System.Drawing.Point(302, 8)
        Me.cmdContactFindDonor.Name = "cmdContactFindDonor"
        Me.cmdContactFindDonor.Size = New System.Drawing.Size(27, 22)
        Me.cmdContactFindDonor.TabIndex = 2
        Me.cmdContactFindDonor.TabStop = False
        Me.cmdContactFindDonor.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ttSearch.SetToolTip(Me.cmdContactFindDonor, "Find Donor Contact Record")
        '
        'lblOnlyContact
        '
        Me.lblOnlyContact.BackColor = System.Drawing.SystemColors.Control
        Me.lblOnlyContact.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblOnlyContact.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOnlyContact.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblOnlyContact.Location = New System.Drawing.Point(8, 12)
        Me.lblOnlyContact.Name = "lblOnlyContact"
        Me.lblOnlyContact.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblOnlyContact.Size = New System.Drawing.Size(57, 17)
        Me.lblOnlyContact.TabIndex = 16
        Me.lblOnlyContact.Text = "Donor ID"
        Me.lblOnlyContact.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtIDReceipt
        '
        Me.txtIDReceipt.AcceptsReturn = True
        Me.txtIDReceipt.BackColor = System.Drawing.SystemColors.Window
        Me.txtIDReceipt.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtIDReceipt.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtIDReceipt.ForeColor = System.Drawing.Color.Black
        Me.txtIDReceipt.Location = New System.Drawing.Point(446, 9)
        Me.txtIDReceipt.MaxLength = 0
        Me.txtIDReceipt.Name = "txtIDReceipt"
        Me.txtIDReceipt.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtIDReceipt.Size = New System.Drawing.Size(49, 20)
        Me.txtIDReceipt.TabIndex = 5
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(395, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(48, 17)
        Me.Label1.TabIndex = 93
        Me.Label1.Text = "Receipt"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cboPayMethod
        '
        Appearance1.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.cboPayMethod.Appearance = Appearance1
        Me.cboPayMethod.CheckedListSettings.CheckStateMember = ""
        Appearance2.BackColor = System.Drawing.SystemColors.Window
        Appearance2.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.cboPayMethod.DisplayLayout.Appearance = Appearance2
        Me.cboPayMethod.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.cboPayMethod.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance3.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance3.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance3.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance3.BorderColor = System.Drawing.SystemColors.Window
        Me.cboPayMethod.DisplayLayout.GroupByBox.Appearance = Appearance3
        Appearance4.ForeColor = System.Drawing.SystemColors.GrayText
        Me.cboPayMethod.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance4
        Me.cboPayMethod.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance5.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance5.BackColor2 = System.Drawing.SystemColors.Control
        Appearance5.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance5.ForeColor = System.Drawing.SystemColors.GrayText
        Me.cboPayMethod.DisplayLayout.GroupByBox.PromptAppearance = Appearance5
        Me.cboPayMethod.DisplayLayout.MaxColScrollRegions = 1
        Me.cboPayMethod.DisplayLayout.MaxRowScrollRegions = 1
        Appearance6.BackColor = System.Drawing.SystemColors.Window
        Appearance6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cboPayMethod.DisplayLayout.Override.ActiveCellAppearance = Appearance6
        Appearance7.BackColor = System.Drawing.SystemColors.Highlight
        Appearance7.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.cboPayMethod.DisplayLayout.Override.ActiveRowAppearance = Appearance7
        Me.cboPayMethod.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.cboPayMethod.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance8.BackColor = System.Drawing.SystemColors.Window
        Me.cboPayMethod.DisplayLayout.Override.CardAreaAppearance = Appearance8
        Appearance9.BorderColor = System.Drawing.Color.Silver
        Appearance9.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.cboPayMethod.DisplayLayout.Override.CellAppearance = Appearance9
        Me.cboPayMethod.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.CellSelect
        Me.cboPayMethod.DisplayLayout.Override.CellPadding = 0
        Appearance10.BackColor = System.Drawing.SystemColors.Control
        Appearance10.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance10.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance10.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance10.BorderColor = System.Drawing.SystemColors.Window
        Me.cboPayMethod.DisplayLayout.Override.GroupByRowAppearance = Appearance10
        Appearance11.TextHAlignAsString = "Left"
        Me.cboPayMethod.DisplayLayout.Override.HeaderAppearance = Appearance11
        Me.cboPayMethod.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.cboPayMethod.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance12.BackColor = System.Drawing.SystemColors.Window
        Appearance12.BorderColor = System.Drawing.Color.Silver
        Me.cboPayMethod.DisplayLayout.Override.RowAppearance = Appearance12
        Me.cboPayMethod.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance13.BackColor = System.Drawing.SystemColors.ControlLight
        Me.cboPayMethod.DisplayLayout.Override.TemplateAddRowAppearance = Appearance13
        Me.cboPayMethod.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToLastItem
        Me.cboPayMethod.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.cboPayMethod.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.cboPayMethod.DropDownStyle = Infragistics.Win.UltraWinGrid.UltraComboStyle.DropDownList
        Me.cboPayMethod.LimitToList = True
        Me.cboPayMethod.Location = New System.Drawing.Point(98, 107)
        Me.cboPayMethod.Name = "cboPayMethod"
        Me.cboPayMethod.Size = New System.Drawing.Size(102, 22)
        Me.cboPayMethod.TabIndex = 15
        '
        'lblStarting
        '
        Me.lblStarting.BackColor = System.Drawing.SystemColors.Control
        Me.lblStarting.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblStarting.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStarting.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblStarting.Location = New System.Drawing.Point(4, 111)
        Me.lblStarting.Name = "lblStarting"
        Me.lblStarting.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblStarting.Size = New System.Drawing.Size(88, 17)
        Me.lblStarting.TabIndex = 94
        Me.lblStarting.Text = "Payment Method"
        Me.lblStarting.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtCheckNo
        '
        Me.txtCheckNo.AcceptsReturn = True
        Me.txtCheckNo.BackColor = System.Drawing.SystemColors.Window
        Me.txtCheckNo.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtCheckNo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCheckNo.ForeColor = System.Drawing.Color.Black
        Me.txtCheckNo.Location = New System.Drawing.Point(254, 108)
        Me.txtCheckNo.MaxLength = 0
        Me.txtCheckNo.Name = "txtCheckNo"
        Me.txtCheckNo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtCheckNo.Size = New System.Drawing.Size(75, 20)
        Me.txtCheckNo.TabIndex = 16
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(200, 111)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(48, 17)
        Me.Label2.TabIndex = 16
        Me.Label2.Text = "Check #"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtTotAmt
        '
        Me.txtTotAmt.AcceptsReturn = True
        Me.txtTotAmt.BackColor = System.Drawing.SystemColors.Window
        Me.txtTotAmt.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtTotAmt.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTotAmt.ForeColor = System.Drawing.Color.Black
        Me.txtTotAmt.Location = New System.Drawing.Point(573, 108)
        Me.txtTotAmt.MaxLength = 0
        Me.txtTotAmt.Name = "txtTotAmt"
        Me.txtTotAmt.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtTotAmt.Size = New System.Drawing.Size(66, 20)
        Me.txtTotAmt.TabIndex = 21
        Me.txtTotAmt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(475, 111)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(92, 17)
        Me.Label3.TabIndex = 20
        Me.Label3.Text = "Total Amount $"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cmdClear
        '
        Me.cmdClear.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdClear.Location = New System.Drawing.Point(345, 437)
        Me.cmdClear.Name = "cmdClear"
        Me.cmdClear.Size = New System.Drawing.Size(55, 23)
        Me.cmdClear.TabIndex = 27
        Me.cmdClear.Text = "Clear All"
        '
        'cmdSave
        '
        Me.cmdSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdSave.Location = New System.Drawing.Point(17, 437)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(146, 23)
        Me.cmdSave.TabIndex = 25
        Me.cmdSave.Text = "Save and Enter Another"
        '
        'cmdExit
        '
        Me.cmdExit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdExit.Location = New System.Drawing.Point(810, 437)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(55, 23)
        Me.cmdExit.TabIndex = 29
        Me.cmdExit.Text = "Exit"
        '
        'txtAddressDonor
        '
        Me.txtAddressDonor.AcceptsReturn = True
        Me.txtAddressDonor.BackColor = System.Drawing.SystemColors.Window
        Me.txtAddressDonor.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtAddressDonor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAddressDonor.ForeColor = System.Drawing.Color.Black
        Me.txtAddressDonor.Location = New System.Drawing.Point(62, 33)
        Me.txtAddressDonor.MaxLength = 0
        Me.txtAddressDonor.Multiline = True
        Me.txtAddressDonor.Name = "txtAddressDonor"
        Me.txtAddressDonor.ReadOnly = True
        Me.txtAddressDonor.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtAddressDonor.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtAddressDonor.Size = New System.Drawing.Size(329, 64)
        Me.txtAddressDonor.TabIndex = 10
        Me.txtAddressDonor.TabStop = False
        '
        'txtAddressReceipt
        '
        Me.txtAddressReceipt.AcceptsReturn = True
        Me.txtAddressReceipt.BackColor = System.Drawing.SystemColors.Window
        Me.txtAddressReceipt.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtAddressReceipt.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAddressReceipt.ForeColor = System.Drawing.Color.Black
        Me.txtAddressReceipt.Location = New System.Drawing.Point(446, 33)
        Me.txtAddressReceipt.MaxLength = 0
        Me.txtAddressReceipt.Multiline = True
        Me.txtAddressReceipt.Name = "txtAddressReceipt"
        Me.txtAddressReceipt.ReadOnly = True
        Me.txtAddressReceipt.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtAddressReceipt.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtAddressReceipt.Size = New System.Drawing.Size(323, 64)
        Me.txtAddressReceipt.TabIndex = 12
        Me.txtAddressReceipt.TabStop = False
        '
        'txtRemaining
        '
        Me.txtRemaining.AcceptsReturn = True
        Me.txtRemaining.BackColor = System.Drawing.SystemColors.Window
        Me.txtRemaining.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtRemaining.Enabled = False
        Me.txtRemaining.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRemaining.ForeColor = System.Drawing.Color.Black
        Me.txtRemaining.Location = New System.Drawing.Point(702, 108)
        Me.txtRemaining.MaxLength = 0
        Me.txtRemaining.Name = "txtRemaining"
        Me.txtRemaining.ReadOnly = True
        Me.txtRemaining.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtRemaining.Size = New System.Drawing.Size(66, 20)
        Me.txtRemaining.TabIndex = 23
        Me.txtRemaining.TabStop = False
        Me.txtRemaining.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.SystemColors.Control
        Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(645, 111)
        Me.Label6.Name = "Label6"
        Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label6.Size = New System.Drawing.Size(59, 17)
        Me.Label6.TabIndex = 22
        Me.Label6.Text = "Remaining"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'udropClass
        '
        Me.udropClass.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Appearance14.BackColor = System.Drawing.SystemColors.Window
        Appearance14.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.udropClass.DisplayLayout.Appearance = Appearance14
        Me.udropClass.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.udropClass.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance15.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance15.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance15.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance15.BorderColor = System.Drawing.SystemColors.Window
        Me.udropClass.DisplayLayout.GroupByBox.Appearance = Appearance15
        Appearance16.ForeColor = System.Drawing.SystemColors.GrayText
        Me.udropClass.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance16
        Me.udropClass.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance17.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance17.BackColor2 = System.Drawing.SystemColors.Control
        Appearance17.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance17.ForeColor = System.Drawing.SystemColors.GrayText
        Me.udropClass.DisplayLayout.GroupByBox.PromptAppearance = Appearance17
        Me.udropClass.DisplayLayout.MaxColScrollRegions = 1
        Me.udropClass.DisplayLayout.MaxRowScrollRegions = 1
        Appearance18.BackColor = System.Drawing.SystemColors.Window
        Appearance18.ForeColor = System.Drawing.SystemColors.ControlText
        Me.udropClass.DisplayLayout.Override.ActiveCellAppearance = Appearance18
        Appearance19.BackColor = System.Drawing.SystemColors.Highlight
        Appearance19.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.udropClass.DisplayLayout.Override.ActiveRowAppearance = Appearance19
        Me.udropClass.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.udropClass.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance20.BackColor = System.Drawing.SystemColors.Window
        Me.udropClass.DisplayLayout.Override.CardAreaAppearance = Appearance20
        Appearance21.BorderColor = System.Drawing.Color.Silver
        Appearance21.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.udropClass.DisplayLayout.Override.CellAppearance = Appearance21
        Me.udropClass.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.CellSelect
        Me.udropClass.DisplayLayout.Override.CellPadding = 0
        Appearance22.BackColor = System.Drawing.SystemColors.Control
        Appearance22.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance22.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance22.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance22.BorderColor = System.Drawing.SystemColors.Window
        Me.udropClass.DisplayLayout.Override.GroupByRowAppearance = Appearance22
        Appearance23.TextHAlignAsString = "Left"
        Me.udropClass.DisplayLayout.Override.HeaderAppearance = Appearance23
        Me.udropClass.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.udropClass.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance24.BackColor = System.Drawing.SystemColors.Window
        Appearance24.BorderColor = System.Drawing.Color.Silver
        Me.udropClass.DisplayLayout.Override.RowAppearance = Appearance24
        Me.udropClass.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance25.BackColor = System.Drawing.SystemColors.ControlLight
        Me.udropClass.DisplayLayout.Override.TemplateAddRowAppearance = Appearance25
        Me.udropClass.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToLastItem
        Me.udropClass.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.udropClass.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.udropClass.Location = New System.Drawing.Point(102, 133)
        Me.udropClass.Name = "udropClass"
        Me.udropClass.Size = New System.Drawing.Size(138, 28)
        Me.udropClass.TabIndex = 114
        Me.udropClass.Text = "UltraDropDown1"
        Me.udropClass.Visible = False
        '
        'spltA
        '
        Me.spltA.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.spltA.Location = New System.Drawing.Point(7, 134)
        Me.spltA.Name = "spltA"
        Me.spltA.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'spltA.Panel1
        '
        Me.spltA.Panel1.Controls.Add(Me.Label5)
        Me.spltA.Panel1.Controls.Add(Me.ug2)
        '
        'spltA.Panel2
        '
        Me.spltA.Panel2.Controls.Add(Me.udropInvDonor)
        Me.spltA.Panel2.Controls.Add(Me.udropInvJob)
        Me.spltA.Panel2.Controls.Add(Me.ugInv)
        Me.spltA.Panel2.Controls.Add(Me.Label7)
        Me.spltA.Panel2.Controls.Add(Me.udropClass)
        Me.spltA.Size = New System.Drawing.Size(860, 280)
        Me.spltA.SplitterDistance = 140
        Me.spltA.TabIndex = 115
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(284, 2)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(179, 17)
        Me.Label5.TabIndex = 115
        Me.Label5.Text = "Check Breakdown - Contributions"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'ug2
        '
        Me.ug2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance26.BackColor = System.Drawing.SystemColors.Window
        Appearance26.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.ug2.DisplayLayout.Appearance = Appearance26
        Me.ug2.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.ug2.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Me.ug2.DisplayLayout.ColScrollRegions.Add(ColScrollRegion1)
        Me.ug2.DisplayLayout.ColScrollRegions.Add(ColScrollRegion2)
        Me.ug2.DisplayLayout.ColScrollRegions.Add(ColScrollRegion3)
        Me.ug2.DisplayLayout.ColScrollRegions.Add(ColScrollRegion4)
        Me.ug2.DisplayLayout.ColScrollRegions.Add(ColScrollRegion5)
        Me.ug2.DisplayLayout.ColScrollRegions.Add(ColScrollRegion6)
        Appearance27.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance27.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance27.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance27.BorderColor = System.Drawing.SystemColors.Window
        Me.ug2.DisplayLayout.GroupByBox.Appearance = Appearance27
        Appearance28.ForeColor = System.Drawing.SystemColors.GrayText
        Me.ug2.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance28
        Me.ug2.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance29.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance29.BackColor2 = System.Drawing.SystemColors.Control
        Appearance29.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance29.ForeColor = System.Drawing.SystemColors.GrayText
        Me.ug2.DisplayLayout.GroupByBox.PromptAppearance = Appearance29
        Me.ug2.DisplayLayout.MaxColScrollRegions = 1
        Me.ug2.DisplayLayout.MaxRowScrollRegions = 1
        Appearance30.BackColor = System.Drawing.SystemColors.Window
        Appearance30.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ug2.DisplayLayout.Override.ActiveCellAppearance = Appearance30
        Me.ug2.DisplayLayout.Override.AllowColMoving = Infragistics.Win.UltraWinGrid.AllowColMoving.NotAllowed
        Me.ug2.DisplayLayout.Override.AllowColSwapping = Infragistics.Win.UltraWinGrid.AllowColSwapping.NotAllowed
        Me.ug2.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.ug2.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance31.BackColor = System.Drawing.SystemColors.Window
        Me.ug2.DisplayLayout.Override.CardAreaAppearance = Appearance31
        Appearance32.BorderColor = System.Drawing.Color.Silver
        Appearance32.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.ug2.DisplayLayout.Override.CellAppearance = Appearance32
        Me.ug2.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.CellSelect
        Me.ug2.DisplayLayout.Override.CellPadding = 0
        Appearance33.BackColor = System.Drawing.SystemColors.Control
        Appearance33.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance33.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance33.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance33.BorderColor = System.Drawing.SystemColors.Window
        Me.ug2.DisplayLayout.Override.GroupByRowAppearance = Appearance33
        Appearance34.TextHAlignAsString = "Left"
        Me.ug2.DisplayLayout.Override.HeaderAppearance = Appearance34
        Me.ug2.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance35.BackColor = System.Drawing.SystemColors.Window
        Appearance35.BorderColor = System.Drawing.Color.Silver
        Me.ug2.DisplayLayout.Override.RowAppearance = Appearance35
        Me.ug2.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Me.ug2.DisplayLayout.Override.SelectTypeCell = Infragistics.Win.UltraWinGrid.SelectType.[Single]
        Me.ug2.DisplayLayout.Override.SelectTypeCol = Infragistics.Win.UltraWinGrid.SelectType.None
        Me.ug2.DisplayLayout.Override.SelectTypeRow = Infragistics.Win.UltraWinGrid.SelectType.None
        Me.ug2.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToLastItem
        Me.ug2.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.ug2.DisplayLayout.UseFixedHeaders = True
        Me.ug2.Location = New System.Drawing.Point(2, 21)
        Me.ug2.Name = "ug2"
        Me.ug2.Size = New System.Drawing.Size(855, 116)
        Me.ug2.TabIndex = 114
        '
        'udropInvDonor
        '
        Me.udropInvDonor.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Appearance36.BackColor = System.Drawing.SystemColors.Window
        Appearance36.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.udropInvDonor.DisplayLayout.Appearance = Appearance36
        Me.udropInvDonor.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.udropInvDonor.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance37.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance37.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance37.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance37.BorderColor = System.Drawing.SystemColors.Window
        Me.udropInvDonor.DisplayLayout.GroupByBox.Appearance = Appearance37
        Appearance38.ForeColor = System.Drawing.SystemColors.GrayText
        Me.udropInvDonor.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance38
        Me.udropInvDonor.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance39.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance39.BackColor2 = System.Drawing.SystemColors.Control
        Appearance39.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance39.ForeColor = System.Drawing.SystemColors.GrayText
        Me.udropInvDonor.DisplayLayout.GroupByBox.PromptAppearance = Appearance39
        Me.udropInvDonor.DisplayLayout.MaxColScrollRegions = 1
        Me.udropInvDonor.DisplayLayout.MaxRowScrollRegions = 1
        Appearance40.BackColor = System.Drawing.SystemColors.Window
        Appearance40.ForeColor = System.Drawing.SystemColors.ControlText
        Me.udropInvDonor.DisplayLayout.Override.ActiveCellAppearance = Appearance40
        Appearance41.BackColor = System.Drawing.SystemColors.Highlight
        Appearance41.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.udropInvDonor.DisplayLayout.Override.ActiveRowAppearance = Appearance41
        Me.udropInvDonor.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.udropInvDonor.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance42.BackColor = System.Drawing.SystemColors.Window
        Me.udropInvDonor.DisplayLayout.Override.CardAreaAppearance = Appearance42
        Appearance43.BorderColor = System.Drawing.Color.Silver
        Appearance43.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.udropInvDonor.DisplayLayout.Override.CellAppearance = Appearance43
        Me.udropInvDonor.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.CellSelect
        Me.udropInvDonor.DisplayLayout.Override.CellPadding = 0
        Appearance44.BackColor = System.Drawing.SystemColors.Control
        Appearance44.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance44.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance44.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance44.BorderColor = System.Drawing.SystemColors.Window
        Me.udropInvDonor.DisplayLayout.Override.GroupByRowAppearance = Appearance44
        Appearance45.TextHAlignAsString = "Left"
        Me.udropInvDonor.DisplayLayout.Override.HeaderAppearance = Appearance45
        Me.udropInvDonor.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.udropInvDonor.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance46.BackColor = System.Drawing.SystemColors.Window
        Appearance46.BorderColor = System.Drawing.Color.Silver
        Me.udropInvDonor.DisplayLayout.Override.RowAppearance = Appearance46
        Me.udropInvDonor.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance47.BackColor = System.Drawing.SystemColors.ControlLight
        Me.udropInvDonor.DisplayLayout.Override.TemplateAddRowAppearance = Appearance47
        Me.udropInvDonor.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToLastItem
        Me.udropInvDonor.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.udropInvDonor.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.udropInvDonor.Location = New System.Drawing.Point(82, -4)
        Me.udropInvDonor.Name = "udropInvDonor"
        Me.udropInvDonor.Size = New System.Drawing.Size(138, 28)
        Me.udropInvDonor.TabIndex = 138
        Me.udropInvDonor.Text = "UltraDropDown1"
        Me.udropInvDonor.Visible = False
        '
        'udropInvJob
        '
        Me.udropInvJob.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Appearance48.BackColor = System.Drawing.SystemColors.Window
        Appearance48.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.udropInvJob.DisplayLayout.Appearance = Appearance48
        Me.udropInvJob.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.udropInvJob.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance49.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance49.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance49.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance49.BorderColor = System.Drawing.SystemColors.Window
        Me.udropInvJob.DisplayLayout.GroupByBox.Appearance = Appearance49
        Appearance50.ForeColor = System.Drawing.SystemColors.GrayText
        Me.udropInvJob.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance50
        Me.udropInvJob.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance51.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance51.BackColor2 = System.Drawing.SystemColors.Control
        Appearance51.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance51.ForeColor = System.Drawing.SystemColors.GrayText
        Me.udropInvJob.DisplayLayout.GroupByBox.PromptAppearance = Appearance51
        Me.udropInvJob.DisplayLayout.MaxColScrollRegions = 1
        Me.udropInvJob.DisplayLayout.MaxRowScrollRegions = 1
        Appearance52.BackColor = System.Drawing.SystemColors.Window
        Appearance52.ForeColor = System.Drawing.SystemColors.ControlText
        Me.udropInvJob.DisplayLayout.Override.ActiveCellAppearance = Appearance52
        Appearance53.BackColor = System.Drawing.SystemColors.Highlight
        Appearance53.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.udropInvJob.DisplayLayout.Override.ActiveRowAppearance = Appearance53
        Me.udropInvJob.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.udropInvJob.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance54.BackColor = System.Drawing.SystemColors.Window
        Me.udropInvJob.DisplayLayout.Override.CardAreaAppearance = Appearance54
        Appearance55.BorderColor = System.Drawing.Color.Silver
        Appearance55.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.udropInvJob.DisplayLayout.Override.CellAppearance = Appearance55
        Me.udropInvJob.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.CellSelect
        Me.udropInvJob.DisplayLayout.Override.CellPadding = 0
        Appearance56.BackColor = System.Drawing.SystemColors.Control
        Appearance56.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance56.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance56.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance56.BorderColor = System.Drawing.SystemColors.Window
        Me.udropInvJob.DisplayLayout.Override.GroupByRowAppearance = Appearance56
        Appearance57.TextHAlignAsString = "Left"
        Me.udropInvJob.DisplayLayout.Override.HeaderAppearance = Appearance57
        Me.udropInvJob.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.udropInvJob.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance58.BackColor = System.Drawing.SystemColors.Window
        Appearance58.BorderColor = System.Drawing.Color.Silver
        Me.udropInvJob.DisplayLayout.Override.RowAppearance = Appearance58
        Me.udropInvJob.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance59.BackColor = System.Drawing.SystemColors.ControlLight
        Me.udropInvJob.DisplayLayout.Override.TemplateAddRowAppearance = Appearance59
        Me.udropInvJob.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToLastItem
        Me.udropInvJob.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.udropInvJob.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.udropInvJob.Location = New System.Drawing.Point(54, 13)
        Me.udropInvJob.Name = "udropInvJob"
        Me.udropInvJob.Size = New System.Drawing.Size(138, 28)
        Me.udropInvJob.TabIndex = 137
        Me.udropInvJob.Text = "UltraDropDown1"
        Me.udropInvJob.Visible = False
        '
        'ugInv
        '
        Me.ugInv.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance60.BackColor = System.Drawing.SystemColors.Window
        Appearance60.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.ugInv.DisplayLayout.Appearance = Appearance60
        Me.ugInv.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.ugInv.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Me.ugInv.DisplayLayout.ColScrollRegions.Add(ColScrollRegion7)
        Me.ugInv.DisplayLayout.ColScrollRegions.Add(ColScrollRegion8)
        Me.ugInv.DisplayLayout.ColScrollRegions.Add(ColScrollRegion9)
        Me.ugInv.DisplayLayout.ColScrollRegions.Add(ColScrollRegion10)
        Me.ugInv.DisplayLayout.ColScrollRegions.Add(ColScrollRegion11)
        Appearance61.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance61.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance61.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance61.BorderColor = System.Drawing.SystemColors.Window
        Me.ugInv.DisplayLayout.GroupByBox.Appearance = Appearance61
        Appearance62.ForeColor = System.Drawing.SystemColors.GrayText
        Me.ugInv.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance62
        Me.ugInv.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance63.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance63.BackColor2 = System.Drawing.SystemColors.Control
        Appearance63.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance63.ForeColor = System.Drawing.SystemColors.GrayText
        Me.ugInv.DisplayLayout.GroupByBox.PromptAppearance = Appearance63
        Me.ugInv.DisplayLayout.MaxColScrollRegions = 1
        Me.ugInv.DisplayLayout.MaxRowScrollRegions = 1
        Appearance64.BackColor = System.Drawing.SystemColors.Window
        Appearance64.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ugInv.DisplayLayout.Override.ActiveCellAppearance = Appearance64
        Me.ugInv.DisplayLayout.Override.AllowColMoving = Infragistics.Win.UltraWinGrid.AllowColMoving.NotAllowed
        Me.ugInv.DisplayLayout.Override.AllowColSwapping = Infragistics.Win.UltraWinGrid.AllowColSwapping.NotAllowed
        Me.ugInv.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.ugInv.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance65.BackColor = System.Drawing.SystemColors.Window
        Me.ugInv.DisplayLayout.Override.CardAreaAppearance = Appearance65
        Appearance66.BorderColor = System.Drawing.Color.Silver
        Appearance66.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.ugInv.DisplayLayout.Override.CellAppearance = Appearance66
        Me.ugInv.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.CellSelect
        Me.ugInv.DisplayLayout.Override.CellPadding = 0
        Appearance67.BackColor = System.Drawing.SystemColors.Control
        Appearance67.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance67.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance67.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance67.BorderColor = System.Drawing.SystemColors.Window
        Me.ugInv.DisplayLayout.Override.GroupByRowAppearance = Appearance67
        Appearance68.TextHAlignAsString = "Left"
        Me.ugInv.DisplayLayout.Override.HeaderAppearance = Appearance68
        Me.ugInv.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance69.BackColor = System.Drawing.SystemColors.Window
        Appearance69.BorderColor = System.Drawing.Color.Silver
        Me.ugInv.DisplayLayout.Override.RowAppearance = Appearance69
        Me.ugInv.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Me.ugInv.DisplayLayout.Override.SelectTypeCell = Infragistics.Win.UltraWinGrid.SelectType.[Single]
        Me.ugInv.DisplayLayout.Override.SelectTypeCol = Infragistics.Win.UltraWinGrid.SelectType.None
        Me.ugInv.DisplayLayout.Override.SelectTypeRow = Infragistics.Win.UltraWinGrid.SelectType.None
        Me.ugInv.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToLastItem
        Me.ugInv.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.ugInv.DisplayLayout.UseFixedHeaders = True
        Me.ugInv.Location = New System.Drawing.Point(3, 24)
        Me.ugInv.Name = "ugInv"
        Me.ugInv.Size = New System.Drawing.Size(855, 107)
        Me.ugInv.TabIndex = 113
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.SystemColors.Control
        Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(285, 5)
        Me.Label7.Name = "Label7"
        Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label7.Size = New System.Drawing.Size(192, 17)
        Me.Label7.TabIndex = 112
        Me.Label7.Text = "Check Breakdown - Invoice Payments"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'uteContrSrch
        '
        Appearance70.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Appearance70.BorderAlpha = Infragistics.Win.Alpha.Opaque
        Appearance70.BorderColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Appearance70.BorderColor2 = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Appearance70.BorderColor3DBase = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Appearance70.FontData.SizeInPoints = 12.0!
        Appearance70.Image = resources.GetObject("Appearance15.Image")
        Appearance70.ImageHAlign = Infragistics.Win.HAlign.Center
        EditorButton1.Appearance = Appearance70
        EditorButton1.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2003Button
        EditorButton1.Key = "EB2"
        EditorButton1.Text = ""
        Me.uteContrSrch.ButtonsRight.Add(EditorButton1)
        Me.uteContrSrch.Location = New System.Drawing.Point(728, 24)
        Me.uteContrSrch.Name = "uteContrSrch"
        Me.uteContrSrch.Nullable = False
        Me.uteContrSrch.Size = New System.Drawing.Size(69, 21)
        Me.uteContrSrch.TabIndex = 13
        Me.ttSearch.SetToolTip(Me.uteContrSrch, "Search for Contact record")
        Me.uteContrSrch.Visible = False
        '
        'uteInvSrch
        '
        Appearance71.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Appearance71.BorderAlpha = Infragistics.Win.Alpha.Opaque
        Appearance71.BorderColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Appearance71.BorderColor2 = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Appearance71.BorderColor3DBase = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Appearance71.FontData.SizeInPoints = 12.0!
        Appearance71.Image = resources.GetObject("Appearance108.Image")
        Appearance71.ImageHAlign = Infragistics.Win.HAlign.Center
        EditorButton2.Appearance = Appearance71
        EditorButton2.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2003Button
        EditorButton2.Key = "EB2"
        EditorButton2.Text = ""
        Me.uteInvSrch.ButtonsRight.Add(EditorButton2)
        Me.uteInvSrch.Location = New System.Drawing.Point(728, 51)
        Me.uteInvSrch.Name = "uteInvSrch"
        Me.uteInvSrch.Size = New System.Drawing.Size(69, 21)
        Me.uteInvSrch.TabIndex = 14
        Me.uteInvSrch.Visible = False
        '
        'udropType
        '
        Me.udropType.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Appearance72.BackColor = System.Drawing.SystemColors.Window
        Appearance72.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.udropType.DisplayLayout.Appearance = Appearance72
        Me.udropType.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.udropType.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance73.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance73.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance73.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance73.BorderColor = System.Drawing.SystemColors.Window
        Me.udropType.DisplayLayout.GroupByBox.Appearance = Appearance73
        Appearance74.ForeColor = System.Drawing.SystemColors.GrayText
        Me.udropType.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance74
        Me.udropType.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance75.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance75.BackColor2 = System.Drawing.SystemColors.Control
        Appearance75.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance75.ForeColor = System.Drawing.SystemColors.GrayText
        Me.udropType.DisplayLayout.GroupByBox.PromptAppearance = Appearance75
        Me.udropType.DisplayLayout.MaxColScrollRegions = 1
        Me.udropType.DisplayLayout.MaxRowScrollRegions = 1
        Appearance76.BackColor = System.Drawing.SystemColors.Window
        Appearance76.ForeColor = System.Drawing.SystemColors.ControlText
        Me.udropType.DisplayLayout.Override.ActiveCellAppearance = Appearance76
        Appearance77.BackColor = System.Drawing.SystemColors.Highlight
        Appearance77.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.udropType.DisplayLayout.Override.ActiveRowAppearance = Appearance77
        Me.udropType.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.udropType.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance78.BackColor = System.Drawing.SystemColors.Window
        Me.udropType.DisplayLayout.Override.CardAreaAppearance = Appearance78
        Appearance79.BorderColor = System.Drawing.Color.Silver
        Appearance79.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.udropType.DisplayLayout.Override.CellAppearance = Appearance79
        Me.udropType.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.CellSelect
        Me.udropType.DisplayLayout.Override.CellPadding = 0
        Appearance80.BackColor = System.Drawing.SystemColors.Control
        Appearance80.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance80.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance80.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance80.BorderColor = System.Drawing.SystemColors.Window
        Me.udropType.DisplayLayout.Override.GroupByRowAppearance = Appearance80
        Appearance81.TextHAlignAsString = "Left"
        Me.udropType.DisplayLayout.Override.HeaderAppearance = Appearance81
        Me.udropType.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.udropType.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance82.BackColor = System.Drawing.SystemColors.Window
        Appearance82.BorderColor = System.Drawing.Color.Silver
        Me.udropType.DisplayLayout.Override.RowAppearance = Appearance82
        Me.udropType.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance83.BackColor = System.Drawing.SystemColors.ControlLight
        Me.udropType.DisplayLayout.Override.TemplateAddRowAppearance = Appearance83
        Me.udropType.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToLastItem
        Me.udropType.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.udropType.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.udropType.Location = New System.Drawing.Point(79, 412)
        Me.udropType.Name = "udropType"
        Me.udropType.Size = New System.Drawing.Size(138, 28)
        Me.udropType.TabIndex = 119
        Me.udropType.Text = "UltraDropDown1"
        Me.udropType.Visible = False
        '
        'cmdContactAddDonor
        '
        Me.cmdContactAddDonor.Image = CType(resources.GetObject("cmdContactAddDonor.Image"), System.Drawing.Image)
        Me.cmdContactAddDonor.Location = New System.Drawing.Point(363, 8)
        Me.cmdContactAddDonor.Name = "cmdContactAddDonor"
        Me.cmdContactAddDonor.Size = New System.Drawing.Size(27, 22)
        Me.cmdContactAddDonor.TabIndex = 4
        Me.cmdContactAddDonor.TabStop = False
        Me.cmdContactAddDonor.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ttSearch.SetToolTip(Me.cmdContactAddDonor, "Add Donor Contact Record")
        '
        'cmdContactOpenDonor
        '
        Me.cmdContactOpenDonor.Image = CType(resources.GetObject("cmdContactOpenDonor.Image"), System.Drawing.Image)
        Me.cmdContactOpenDonor.Location = New System.Drawing.Point(333, 8)
        Me.cmdContactOpenDonor.Name = "cmdContactOpenDonor"
        Me.cmdContactOpenDonor.Size = New System.Drawing.Size(27, 22)
        Me.cmdContactOpenDonor.TabIndex = 3
        Me.cmdContactOpenDonor.TabStop = False
        Me.cmdContactOpenDonor.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ttSearch.SetToolTip(Me.cmdContactOpenDonor, "Open Donor Contact Record")
        '
        'cmdContactOpenReceipt
        '
        Me.cmdContactOpenReceipt.Image = CType(resources.GetObject("cmdContactOpenReceipt.Image"), System.Drawing.Image)
        Me.cmdContactOpenReceipt.Location = New System.Drawing.Point(711, 8)
        Me.cmdContactOpenReceipt.Name = "cmdContactOpenReceipt"
        Me.cmdContactOpenReceipt.Size = New System.Drawing.Size(27, 22)
        Me.cmdContactOpenReceipt.TabIndex = 8
        Me.cmdContactOpenReceipt.TabStop = False
        Me.cmdContactOpenReceipt.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ttSearch.SetToolTip(Me.cmdContactOpenReceipt, "Open Receipt Contact Record")
        '
        'cmdContactAddReceipt
        '
        Me.cmdContactAddReceipt.Image = CType(resources.GetObject("cmdContactAddReceipt.Image"), System.Drawing.Image)
        Me.cmdContactAddReceipt.Location = New System.Drawing.Point(741, 8)
        Me.cmdContactAddReceipt.Name = "cmdContactAddReceipt"
        Me.cmdContactAddReceipt.Size = New System.Drawing.Size(27, 22)
        Me.cmdContactAddReceipt.TabIndex = 9
        Me.cmdContactAddReceipt.TabStop = False
        Me.cmdContactAddReceipt.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ttSearch.SetToolTip(Me.cmdContactAddReceipt, "Add Receipt Contact Record")
        '
        'cmdContactFindReceipt
        '
        Me.cmdContactFindReceipt.Image = CType(resources.GetObject("cmdContactFindReceipt.Image"), System.Drawing.Image)
        Me.cmdContactFindReceipt.Location = New System.Drawing.Point(680, 8)
        Me.cmdContactFindReceipt.Name = "cmdContactFindReceipt"
        Me.cmdContactFindReceipt.Size = New System.Drawing.Size(27, 22)
        Me.cmdContactFindReceipt.TabIndex = 7
        Me.cmdContactFindReceipt.TabStop = False
        Me.cmdContactFindReceipt.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ttSearch.SetToolTip(Me.cmdContactFindReceipt, "Find Receipt Contact Record")
        '
        'txtDisplayNameDonor
        '
        Me.txtDisplayNameDonor.AcceptsReturn = True
        Me.txtDisplayNameDonor.BackColor = System.Drawing.SystemColors.Window
        Me.txtDisplayNameDonor.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtDisplayNameDonor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDisplayNameDonor.ForeColor = System.Drawing.Color.Black
        Me.txtDisplayNameDonor.Location = New System.Drawing.Point(123, 9)
        Me.txtDisplayNameDonor.MaxLength = 0
        Me.txtDisplayNameDonor.Name = "txtDisplayNameDonor"
        Me.txtDisplayNameDonor.ReadOnly = True
        Me.txtDisplayNameDonor.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtDisplayNameDonor.Size = New System.Drawing.Size(174, 20)
        Me.txtDisplayNameDonor.TabIndex = 1
        Me.txtDisplayNameDonor.TabStop = False
        '
        'txtDisplayNameReceipt
        '
        Me.txtDisplayNameReceipt.AcceptsReturn = True
        Me.txtDisplayNameReceipt.BackColor = System.Drawing.SystemColors.Window
        Me.txtDisplayNameReceipt.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtDisplayNameReceipt.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDisplayNameReceipt.ForeColor = System.Drawing.Color.Black
        Me.txtDisplayNameReceipt.Location = New System.Drawing.Point(501, 9)
        Me.txtDisplayNameReceipt.MaxLength = 0
        Me.txtDisplayNameReceipt.Name = "txtDisplayNameReceipt"
        Me.txtDisplayNameReceipt.ReadOnly = True
        Me.txtDisplayNameReceipt.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtDisplayNameReceipt.Size = New System.Drawing.Size(174, 20)
        Me.txtDisplayNameReceipt.TabIndex = 6
        Me.txtDisplayNameReceipt.TabStop = False
        '
        'txtAmtSoFar
        '
        Me.txtAmtSoFar.AcceptsReturn = True
        Me.txtAmtSoFar.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtAmtSoFar.BackColor = System.Drawing.SystemColors.Window
        Me.txtAmtSoFar.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtAmtSoFar.Enabled = False
        Me.txtAmtSoFar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAmtSoFar.ForeColor = System.Drawing.Color.Black
        Me.txtAmtSoFar.Location = New System.Drawing.Point(459, 420)
        Me.txtAmtSoFar.MaxLength = 0
        Me.txtAmtSoFar.Name = "txtAmtSoFar"
        Me.txtAmtSoFar.ReadOnly = True
        Me.txtAmtSoFar.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtAmtSoFar.Size = New System.Drawing.Size(71, 20)
        Me.txtAmtSoFar.TabIndex = 128
        Me.txtAmtSoFar.TabStop = False
        '
        'cmdSaveAndExit
        '
        Me.cmdSaveAndExit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdSaveAndExit.Location = New System.Drawing.Point(183, 437)
        Me.cmdSaveAndExit.Name = "cmdSaveAndExit"
        Me.cmdSaveAndExit.Size = New System.Drawing.Size(104, 23)
        Me.cmdSaveAndExit.TabIndex = 26
        Me.cmdSaveAndExit.Text = "Save and Exit"
        '
        'udropSubType
        '
        Me.udropSubType.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Appearance84.BackColor = System.Drawing.SystemColors.Window
        Appearance84.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.udropSubType.DisplayLayout.Appearance = Appearance84
        Me.udropSubType.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.udropSubType.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance85.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance85.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance85.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance85.BorderColor = System.Drawing.SystemColors.Window
        Me.udropSubType.DisplayLayout.GroupByBox.Appearance = Appearance85
        Appearance86.ForeColor = System.Drawing.SystemColors.GrayText
        Me.udropSubType.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance86
        Me.udropSubType.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance87.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance87.BackColor2 = System.Drawing.SystemColors.Control
        Appearance87.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance87.ForeColor = System.Drawing.SystemColors.GrayText
        Me.udropSubType.DisplayLayout.GroupByBox.PromptAppearance = Appearance87
        Me.udropSubType.DisplayLayout.MaxColScrollRegions = 1
        Me.udropSubType.DisplayLayout.MaxRowScrollRegions = 1
        Appearance88.BackColor = System.Drawing.SystemColors.Window
        Appearance88.ForeColor = System.Drawing.SystemColors.ControlText
        Me.udropSubType.DisplayLayout.Override.ActiveCellAppearance = Appearance88
        Appearance89.BackColor = System.Drawing.SystemColors.Highlight
        Appearance89.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.udropSubType.DisplayLayout.Override.ActiveRowAppearance = Appearance89
        Me.udropSubType.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.udropSubType.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance90.BackColor = System.Drawing.SystemColors.Window
        Me.udropSubType.DisplayLayout.Override.CardAreaAppearance = Appearance90
        Appearance91.BorderColor = System.Drawing.Color.Silver
        Appearance91.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.udropSubType.DisplayLayout.Override.CellAppearance = Appearance91
        Me.udropSubType.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.CellSelect
        Me.udropSubType.DisplayLayout.Override.CellPadding = 0
        Appearance92.BackColor = System.Drawing.SystemColors.Control
        Appearance92.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance92.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance92.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance92.BorderColor = System.Drawing.SystemColors.Window
        Me.udropSubType.DisplayLayout.Override.GroupByRowAppearance = Appearance92
        Appearance93.TextHAlignAsString = "Left"
        Me.udropSubType.DisplayLayout.Override.HeaderAppearance = Appearance93
        Me.udropSubType.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.udropSubType.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance94.BackColor = System.Drawing.SystemColors.Window
        Appearance94.BorderColor = System.Drawing.Color.Silver
        Me.udropSubType.DisplayLayout.Override.RowAppearance = Appearance94
        Me.udropSubType.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance95.BackColor = System.Drawing.SystemColors.ControlLight
        Me.udropSubType.DisplayLayout.Override.TemplateAddRowAppearance = Appearance95
        Me.udropSubType.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToLastItem
        Me.udropSubType.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.udropSubType.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.udropSubType.Location = New System.Drawing.Point(302, 51)
        Me.udropSubType.Name = "udropSubType"
        Me.udropSubType.Size = New System.Drawing.Size(138, 28)
        Me.udropSubType.TabIndex = 131
        Me.udropSubType.Text = "UltraDropDown1"
        Me.udropSubType.Visible = False
        '
        'udropProduct
        '
        Me.udropProduct.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Appearance96.BackColor = System.Drawing.SystemColors.Window
        Appearance96.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.udropProduct.DisplayLayout.Appearance = Appearance96
        Me.udropProduct.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.udropProduct.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance97.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance97.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance97.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance97.BorderColor = System.Drawing.SystemColors.Window
        Me.udropProduct.DisplayLayout.GroupByBox.Appearance = Appearance97
        Appearance98.ForeColor = System.Drawing.SystemColors.GrayText
        Me.udropProduct.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance98
        Me.udropProduct.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance99.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance99.BackColor2 = System.Drawing.SystemColors.Control
        Appearance99.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance99.ForeColor = System.Drawing.SystemColors.GrayText
        Me.udropProduct.DisplayLayout.GroupByBox.PromptAppearance = Appearance99
        Me.udropProduct.DisplayLayout.MaxColScrollRegions = 1
        Me.udropProduct.DisplayLayout.MaxRowScrollRegions = 1
        Appearance100.BackColor = System.Drawing.SystemColors.Window
        Appearance100.ForeColor = System.Drawing.SystemColors.ControlText
        Me.udropProduct.DisplayLayout.Override.ActiveCellAppearance = Appearance100
        Appearance101.BackColor = System.Drawing.SystemColors.Highlight
        Appearance101.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.udropProduct.DisplayLayout.Override.ActiveRowAppearance = Appearance101
        Me.udropProduct.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.udropProduct.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance102.BackColor = System.Drawing.SystemColors.Window
        Me.udropProduct.DisplayLayout.Override.CardAreaAppearance = Appearance102
        Appearance103.BorderColor = System.Drawing.Color.Silver
        Appearance103.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.udropProduct.DisplayLayout.Override.CellAppearance = Appearance103
        Me.udropProduct.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.CellSelect
        Me.udropProduct.DisplayLayout.Override.CellPadding = 0
        Appearance104.BackColor = System.Drawing.SystemColors.Control
        Appearance104.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance104.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance104.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance104.BorderColor = System.Drawing.SystemColors.Window
        Me.udropProduct.DisplayLayout.Override.GroupByRowAppearance = Appearance104
        Appearance105.TextHAlignAsString = "Left"
        Me.udropProduct.DisplayLayout.Override.HeaderAppearance = Appearance105
        Me.udropProduct.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.udropProduct.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance106.BackColor = System.Drawing.SystemColors.Window
        Appearance106.BorderColor = System.Drawing.Color.Silver
        Me.udropProduct.DisplayLayout.Override.RowAppearance = Appearance106
        Me.udropProduct.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance107.BackColor = System.Drawing.SystemColors.ControlLight
        Me.udropProduct.DisplayLayout.Override.TemplateAddRowAppearance = Appearance107
        Me.udropProduct.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToLastItem
        Me.udropProduct.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.udropProduct.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.udropProduct.Location = New System.Drawing.Point(361, 42)
        Me.udropProduct.Name = "udropProduct"
        Me.udropProduct.Size = New System.Drawing.Size(138, 28)
        Me.udropProduct.TabIndex = 130
        Me.udropProduct.Text = "UltraDropDown1"
        Me.udropProduct.Visible = False
        '
        'udropSplitID
        '
        Me.udropSplitID.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Appearance108.BackColor = System.Drawing.SystemColors.Window
        Appearance108.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.udropSplitID.DisplayLayout.Appearance = Appearance108
        Me.udropSplitID.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.udropSplitID.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance109.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance109.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance109.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance109.BorderColor = System.Drawing.SystemColors.Window
        Me.udropSplitID.DisplayLayout.GroupByBox.Appearance = Appearance109
        Appearance110.ForeColor = System.Drawing.SystemColors.GrayText
        Me.udropSplitID.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance110
        Me.udropSplitID.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance111.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance111.BackColor2 = System.Drawing.SystemColors.Control
        Appearance111.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance111.ForeColor = System.Drawing.SystemColors.GrayText
        Me.udropSplitID.DisplayLayout.GroupByBox.PromptAppearance = Appearance111
        Me.udropSplitID.DisplayLayout.MaxColScrollRegions = 1
        Me.udropSplitID.DisplayLayout.MaxRowScrollRegions = 1
        Appearance112.BackColor = System.Drawing.SystemColors.Window
        Appearance112.ForeColor = System.Drawing.SystemColors.ControlText
        Me.udropSplitID.DisplayLayout.Override.ActiveCellAppearance = Appearance112
        Appearance113.BackColor = System.Drawing.SystemColors.Highlight
        Appearance113.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.udropSplitID.DisplayLayout.Override.ActiveRowAppearance = Appearance113
        Me.udropSplitID.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.udropSplitID.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance114.BackColor = System.Drawing.SystemColors.Window
        Me.udropSplitID.DisplayLayout.Override.CardAreaAppearance = Appearance114
        Appearance115.BorderColor = System.Drawing.Color.Silver
        Appearance115.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.udropSplitID.DisplayLayout.Override.CellAppearance = Appearance115
        Me.udropSplitID.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.CellSelect
        Me.udropSplitID.DisplayLayout.Override.CellPadding = 0
        Appearance116.BackColor = System.Drawing.SystemColors.Control
        Appearance116.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance116.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance116.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance116.BorderColor = System.Drawing.SystemColors.Window
        Me.udropSplitID.DisplayLayout.Override.GroupByRowAppearance = Appearance116
        Appearance117.TextHAlignAsString = "Left"
        Me.udropSplitID.DisplayLayout.Override.HeaderAppearance = Appearance117
        Me.udropSplitID.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.udropSplitID.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance118.BackColor = System.Drawing.SystemColors.Window
        Appearance118.BorderColor = System.Drawing.Color.Silver
        Me.udropSplitID.DisplayLayout.Override.RowAppearance = Appearance118
        Me.udropSplitID.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance119.BackColor = System.Drawing.SystemColors.ControlLight
        Me.udropSplitID.DisplayLayout.Override.TemplateAddRowAppearance = Appearance119
        Me.udropSplitID.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToLastItem
        Me.udropSplitID.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.udropSplitID.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.udropSplitID.Location = New System.Drawing.Point(481, 33)
        Me.udropSplitID.Name = "udropSplitID"
        Me.udropSplitID.Size = New System.Drawing.Size(138, 28)
        Me.udropSplitID.TabIndex = 11
        Me.udropSplitID.Text = "UltraDropDown1"
        Me.udropSplitID.Visible = False
        '
        'cmdEditor
        '
        Me.cmdEditor.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdEditor.Location = New System.Drawing.Point(545, 437)
        Me.cmdEditor.Name = "cmdEditor"
        Me.cmdEditor.Size = New System.Drawing.Size(74, 23)
        Me.cmdEditor.TabIndex = 28
        Me.cmdEditor.Text = "Split Editor"
        '
        'udropJob
        '
        Me.udropJob.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Appearance120.BackColor = System.Drawing.SystemColors.Window
        Appearance120.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.udropJob.DisplayLayout.Appearance = Appearance120
        Me.udropJob.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.udropJob.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance121.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance121.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance121.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance121.BorderColor = System.Drawing.SystemColors.Window
        Me.udropJob.DisplayLayout.GroupByBox.Appearance = Appearance121
        Appearance122.ForeColor = System.Drawing.SystemColors.GrayText
        Me.udropJob.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance122
        Me.udropJob.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance123.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance123.BackColor2 = System.Drawing.SystemColors.Control
        Appearance123.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance123.ForeColor = System.Drawing.SystemColors.GrayText
        Me.udropJob.DisplayLayout.GroupByBox.PromptAppearance = Appearance123
        Me.udropJob.DisplayLayout.MaxColScrollRegions = 1
        Me.udropJob.DisplayLayout.MaxRowScrollRegions = 1
        Appearance124.BackColor = System.Drawing.SystemColors.Window
        Appearance124.ForeColor = System.Drawing.SystemColors.ControlText
        Me.udropJob.DisplayLayout.Override.ActiveCellAppearance = Appearance124
        Appearance125.BackColor = System.Drawing.SystemColors.Highlight
        Appearance125.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.udropJob.DisplayLayout.Override.ActiveRowAppearance = Appearance125
        Me.udropJob.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.udropJob.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance126.BackColor = System.Drawing.SystemColors.Window
        Me.udropJob.DisplayLayout.Override.CardAreaAppearance = Appearance126
        Appearance127.BorderColor = System.Drawing.Color.Silver
        Appearance127.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.udropJob.DisplayLayout.Override.CellAppearance = Appearance127
        Me.udropJob.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.CellSelect
        Me.udropJob.DisplayLayout.Override.CellPadding = 0
        Appearance128.BackColor = System.Drawing.SystemColors.Control
        Appearance128.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance128.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance128.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance128.BorderColor = System.Drawing.SystemColors.Window
        Me.udropJob.DisplayLayout.Override.GroupByRowAppearance = Appearance128
        Appearance129.TextHAlignAsString = "Left"
        Me.udropJob.DisplayLayout.Override.HeaderAppearance = Appearance129
        Me.udropJob.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.udropJob.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance130.BackColor = System.Drawing.SystemColors.Window
        Appearance130.BorderColor = System.Drawing.Color.Silver
        Me.udropJob.DisplayLayout.Override.RowAppearance = Appearance130
        Me.udropJob.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance131.BackColor = System.Drawing.SystemColors.ControlLight
        Me.udropJob.DisplayLayout.Override.TemplateAddRowAppearance = Appearance131
        Me.udropJob.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToLastItem
        Me.udropJob.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.udropJob.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.udropJob.Location = New System.Drawing.Point(520, 44)
        Me.udropJob.Name = "udropJob"
        Me.udropJob.Size = New System.Drawing.Size(138, 28)
        Me.udropJob.TabIndex = 134
        Me.udropJob.Text = "UltraDropDown1"
        Me.udropJob.Visible = False
        '
        'uteContrViewSplits
        '
        Appearance132.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Appearance132.BorderAlpha = Infragistics.Win.Alpha.Opaque
        Appearance132.BorderColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Appearance132.BorderColor2 = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Appearance132.BorderColor3DBase = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Appearance132.FontData.SizeInPoints = 12.0!
        Appearance132.ImageHAlign = Infragistics.Win.HAlign.Center
        EditorButton3.Appearance = Appearance132
        EditorButton3.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2003Button
        EditorButton3.Key = "EB2"
        EditorButton3.Text = "<Splits>"
        Me.uteContrViewSplits.ButtonsRight.Add(EditorButton3)
        Me.uteContrViewSplits.Location = New System.Drawing.Point(728, 76)
        Me.uteContrViewSplits.Name = "uteContrViewSplits"
        Me.uteContrViewSplits.Size = New System.Drawing.Size(69, 21)
        Me.uteContrViewSplits.TabIndex = 15
        Me.uteContrViewSplits.Visible = False
        '
        'udropInv
        '
        Me.udropInv.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Appearance133.BackColor = System.Drawing.SystemColors.Window
        Appearance133.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.udropInv.DisplayLayout.Appearance = Appearance133
        Me.udropInv.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.udropInv.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance134.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance134.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance134.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance134.BorderColor = System.Drawing.SystemColors.Window
        Me.udropInv.DisplayLayout.GroupByBox.Appearance = Appearance134
        Appearance135.ForeColor = System.Drawing.SystemColors.GrayText
        Me.udropInv.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance135
        Me.udropInv.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance136.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance136.BackColor2 = System.Drawing.SystemColors.Control
        Appearance136.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance136.ForeColor = System.Drawing.SystemColors.GrayText
        Me.udropInv.DisplayLayout.GroupByBox.PromptAppearance = Appearance136
        Me.udropInv.DisplayLayout.MaxColScrollRegions = 1
        Me.udropInv.DisplayLayout.MaxRowScrollRegions = 1
        Appearance137.BackColor = System.Drawing.SystemColors.Window
        Appearance137.ForeColor = System.Drawing.SystemColors.ControlText
        Me.udropInv.DisplayLayout.Override.ActiveCellAppearance = Appearance137
        Appearance138.BackColor = System.Drawing.SystemColors.Highlight
        Appearance138.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.udropInv.DisplayLayout.Override.ActiveRowAppearance = Appearance138
        Me.udropInv.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.udropInv.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance139.BackColor = System.Drawing.SystemColors.Window
        Me.udropInv.DisplayLayout.Override.CardAreaAppearance = Appearance139
        Appearance140.BorderColor = System.Drawing.Color.Silver
        Appearance140.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.udropInv.DisplayLayout.Override.CellAppearance = Appearance140
        Me.udropInv.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.CellSelect
        Me.udropInv.DisplayLayout.Override.CellPadding = 0
        Appearance141.BackColor = System.Drawing.SystemColors.Control
        Appearance141.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance141.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance141.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance141.BorderColor = System.Drawing.SystemColors.Window
        Me.udropInv.DisplayLayout.Override.GroupByRowAppearance = Appearance141
        Appearance142.TextHAlignAsString = "Left"
        Me.udropInv.DisplayLayout.Override.HeaderAppearance = Appearance142
        Me.udropInv.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.udropInv.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance143.BackColor = System.Drawing.SystemColors.Window
        Appearance143.BorderColor = System.Drawing.Color.Silver
        Me.udropInv.DisplayLayout.Override.RowAppearance = Appearance143
        Me.udropInv.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance144.BackColor = System.Drawing.SystemColors.ControlLight
        Me.udropInv.DisplayLayout.Override.TemplateAddRowAppearance = Appearance144
        Me.udropInv.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToLastItem
        Me.udropInv.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.udropInv.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.udropInv.Location = New System.Drawing.Point(46, 403)
        Me.udropInv.Name = "udropInv"
        Me.udropInv.Size = New System.Drawing.Size(138, 28)
        Me.udropInv.TabIndex = 136
        Me.udropInv.Text = "UltraDropDown1"
        Me.udropInv.Visible = False
        '
        'uteInvClear
        '
        Appearance145.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Appearance145.BorderAlpha = Infragistics.Win.Alpha.Opaque
        Appearance145.BorderColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Appearance145.BorderColor2 = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Appearance145.BorderColor3DBase = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Appearance145.FontData.SizeInPoints = 12.0!
        Appearance145.ImageHAlign = Infragistics.Win.HAlign.Center
        EditorButton4.Appearance = Appearance145
        EditorButton4.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2003Button
        EditorButton4.Key = "EB2"
        EditorButton4.Text = "<Clear>"
        Me.uteInvClear.ButtonsRight.Add(EditorButton4)
        Me.uteInvClear.Location = New System.Drawing.Point(763, 103)
        Me.uteInvClear.Name = "uteInvClear"
        Me.uteInvClear.Size = New System.Drawing.Size(69, 21)
        Me.uteInvClear.TabIndex = 24
        Me.uteInvClear.Visible = False
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(335, 111)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(52, 17)
        Me.Label4.TabIndex = 18
        Me.Label4.Text = "Effective"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'dtmDate
        '
        Me.dtmDate.HourFormat = VBP_Controls.ctlDateBox.HourFormatType.Format12Hour
        Me.dtmDate.Location = New System.Drawing.Point(393, 108)
        Me.dtmDate.MinuteChange = 0
        Me.dtmDate.MouseIcon = System.Windows.Forms.Cursors.IBeam
        Me.dtmDate.Name = "dtmDate"
        Me.dtmDate.SelLength = 0
        Me.dtmDate.SelStart = 0
        Me.dtmDate.SelText = ""
        Me.dtmDate.ShowCentury = True
        Me.dtmDate.ShowDateDrop = True
        Me.dtmDate.ShowSpinner = True
        Me.dtmDate.ShowTime = False
        Me.dtmDate.Size = New System.Drawing.Size(92, 20)
        Me.dtmDate.TabIndex = 19
        Me.dtmDate.ToolTip = ""
        Me.dtmDate.UseAMPM = False
        Me.dtmDate.Value = New Date(CType(0, Long))
        '
        'tmrRemit
        '
        Me.tmrRemit.Interval = 300
        '
        'cmdEdit
        '
        Me.cmdEdit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdEdit.Location = New System.Drawing.Point(625, 437)
        Me.cmdEdit.Name = "cmdEdit"
        Me.cmdEdit.Size = New System.Drawing.Size(125, 23)
        Me.cmdEdit.TabIndex = 137
        Me.cmdEdit.Text = "Edit a Prior Entry"
        '
        'txtRemitID
        '
        Me.txtRemitID.AcceptsReturn = True
        Me.txtRemitID.BackColor = System.Drawing.SystemColors.Window
        Me.txtRemitID.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtRemitID.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRemitID.ForeColor = System.Drawing.Color.Black
        Me.txtRemitID.Location = New System.Drawing.Point(825, 10)
        Me.txtRemitID.MaxLength = 0
        Me.txtRemitID.Name = "txtRemitID"
        Me.txtRemitID.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtRemitID.Size = New System.Drawing.Size(56, 20)
        Me.txtRemitID.TabIndex = 138
        '
        'lblEdit
        '
        Me.lblEdit.BackColor = System.Drawing.SystemColors.Control
        Me.lblEdit.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblEdit.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEdit.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblEdit.Location = New System.Drawing.Point(774, 12)
        Me.lblEdit.Name = "lblEdit"
        Me.lblEdit.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblEdit.Size = New System.Drawing.Size(48, 17)
        Me.lblEdit.TabIndex = 139
        Me.lblEdit.Text = "Editing"
        Me.lblEdit.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtContrCnt
        '
        Me.txtContrCnt.AcceptsReturn = True
        Me.txtContrCnt.BackColor = System.Drawing.SystemColors.Window
        Me.txtContrCnt.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtContrCnt.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtContrCnt.ForeColor = System.Drawing.Color.Black
        Me.txtContrCnt.Location = New System.Drawing.Point(816, 50)
        Me.txtContrCnt.MaxLength = 0
        Me.txtContrCnt.Name = "txtContrCnt"
        Me.txtContrCnt.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtContrCnt.Size = New System.Drawing.Size(49, 20)
        Me.txtContrCnt.TabIndex = 140
        '
        'txtInvCnt
        '
        Me.txtInvCnt.AcceptsReturn = True
        Me.txtInvCnt.BackColor = System.Drawing.SystemColors.Window
        Me.txtInvCnt.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtInvCnt.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtInvCnt.ForeColor = System.Drawing.Color.Black
        Me.txtInvCnt.Location = New System.Drawing.Point(816, 76)
        Me.txtInvCnt.MaxLength = 0
        Me.txtInvCnt.Name = "txtInvCnt"
        Me.txtInvCnt.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtInvCnt.Size = New System.Drawing.Size(51, 20)
        Me.txtInvCnt.TabIndex = 141
        '
        'txtStatus
        '
        Me.txtStatus.AcceptsReturn = True
        Me.txtStatus.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtStatus.BackColor = System.Drawing.SystemColors.Window
        Me.txtStatus.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtStatus.Enabled = False
        Me.txtStatus.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtStatus.ForeColor = System.Drawing.Color.Black
        Me.txtStatus.Location = New System.Drawing.Point(226, 416)
        Me.txtStatus.MaxLength = 0
        Me.txtStatus.Name = "txtStatus"
        Me.txtStatus.ReadOnly = True
        Me.txtStatus.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtStatus.Size = New System.Drawing.Size(217, 20)
        Me.txtStatus.TabIndex = 142
        Me.txtStatus.TabStop = False
        Me.txtStatus.Visible = False
        '
        'cmdAudit
        '
        Me.cmdAudit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdAudit.Location = New System.Drawing.Point(756, 437)
        Me.cmdAudit.Name = "cmdAudit"
        Me.cmdAudit.Size = New System.Drawing.Size(41, 23)
        Me.cmdAudit.TabIndex = 143
        Me.cmdAudit.Text = "Audit"
        '
        'uteContribClear
        '
        Appearance146.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Appearance146.BorderAlpha = Infragistics.Win.Alpha.Opaque
        Appearance146.BorderColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Appearance146.BorderColor2 = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Appearance146.BorderColor3DBase = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Appearance146.FontData.SizeInPoints = 12.0!
        Appearance146.ImageHAlign = Infragistics.Win.HAlign.Center
        EditorButton5.Appearance = Appearance146
        EditorButton5.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2003Button
        EditorButton5.Key = "EB2"
        EditorButton5.Text = "<Clear>"
        Me.uteContribClear.ButtonsRight.Add(EditorButton5)
        Me.uteContribClear.Location = New System.Drawing.Point(797, 111)
        Me.uteContribClear.Name = "uteContribClear"
        Me.uteContribClear.Size = New System.Drawing.Size(69, 21)
        Me.uteContribClear.TabIndex = 144
        Me.uteContribClear.Visible = False
        '
        'DORLEDEX_Remittance
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(884, 467)
        Me.Controls.Add(Me.uteContribClear)
        Me.Controls.Add(Me.cmdAudit)
        Me.Controls.Add(Me.txtStatus)
        Me.Controls.Add(Me.txtInvCnt)
        Me.Controls.Add(Me.txtContrCnt)
        Me.Controls.Add(Me.lblEdit)
        Me.Controls.Add(Me.txtRemitID)
        Me.Controls.Add(Me.cmdEdit)
        Me.Controls.Add(Me.dtmDate)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.uteInvClear)
        Me.Controls.Add(Me.udropInv)
        Me.Controls.Add(Me.uteContrViewSplits)
        Me.Controls.Add(Me.udropJob)
        Me.Controls.Add(Me.cmdEditor)
        Me.Controls.Add(Me.udropSplitID)
        Me.Controls.Add(Me.udropSubType)
        Me.Controls.Add(Me.udropProduct)
        Me.Controls.Add(Me.cmdSaveAndExit)
        Me.Controls.Add(Me.txtAmtSoFar)
        Me.Controls.Add(Me.txtDisplayNameReceipt)
        Me.Controls.Add(Me.cmdContactOpenReceipt)
        Me.Controls.Add(Me.cmdContactAddReceipt)
        Me.Controls.Add(Me.cmdContactFindReceipt)
        Me.Controls.Add(Me.txtDisplayNameDonor)
        Me.Controls.Add(Me.cmdContactOpenDonor)
        Me.Controls.Add(Me.cmdContactAddDonor)
        Me.Controls.Add(Me.udropType)
        Me.Controls.Add(Me.uteInvSrch)
        Me.Controls.Add(Me.uteContrSrch)
        Me.Controls.Add(Me.spltA)
        Me.Controls.Add(Me.txtRemaining)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.txtAddressReceipt)
        Me.Controls.Add(Me.txtAddressDonor)
        Me.Controls.Add(Me.cmdExit)
        Me.Controls.Add(Me.cmdClear)
        Me.Controls.Add(Me.cmdSave)
        Me.Controls.Add(Me.txtTotAmt)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtCheckNo)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cboPayMethod)
        Me.Controls.Add(Me.lblStarting)
        Me.Controls.Add(Me.txtIDReceipt)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtIDDonor)
        Me.Controls.Add(Me.cmdContactFindDonor)
        Me.Controls.Add(Me.lblOnlyContact)
        Me.KeyPreview = True
        Me.Name = "DORLEDEX_Remittance"
        Me.Text = "DORLEDEX Receipting Module"
        CType(Me.cboPayMethod, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.udropClass, System.ComponentModel.ISupportInitialize).EndInit()
        Me.spltA.Panel1.ResumeLayout(False)
        Me.spltA.Panel2.ResumeLayout(False)
        Me.spltA.ResumeLayout(False)
        CType(Me.ug2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.udropInvDonor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.udropInvJob, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ugInv, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.uteContrSrch, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.uteInvSrch, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.udropType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.udropSubType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.udropProduct, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.udropSplitID, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.udropJob, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.uteContrViewSplits, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.udropInv, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.uteInvClear, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.uteContribClear, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
