Partial Friend Class ContactCategoriesAddForm
    Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code "
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ContactCategoriesAddForm))
        Dim UltraTreeColumnSet1 As Infragistics.Win.UltraWinTree.UltraTreeColumnSet = New Infragistics.Win.UltraWinTree.UltraTreeColumnSet()
        Dim UltraTreeNodeColumn1 As Infragistics.Win.UltraWinTree.UltraTreeNodeColumn = New Infragistics.Win.UltraWinTree.UltraTreeNodeColumn()
        Dim UltraTreeNodeColumn2 As Infragistics.Win.UltraWinTree.UltraTreeNodeColumn = New Infragistics.Win.UltraWinTree.UltraTreeNodeColumn()
        Dim UltraTreeColumnSet2 As Infragistics.Win.UltraWinTree.UltraTreeColumnSet = New Infragistics.Win.UltraWinTree.UltraTreeColumnSet()
        Dim UltraTreeNodeColumn3 As Infragistics.Win.UltraWinTree.UltraTreeNodeColumn = New Infragistics.Win.UltraWinTree.UltraTreeNodeColumn()
        Dim UltraTreeNodeColumn4 As Infragistics.Win.UltraWinTree.UltraTreeNodeColumn = New Infragistics.Win.UltraWinTree.UltraTreeNodeColumn()
        Dim UltraTreeNodeColumn5 As Infragistics.Win.UltraWinTree.UltraTreeNodeColumn = New Infragistics.Win.UltraWinTree.UltraTreeNodeColumn()
        Dim UltraTreeColumnSet3 As Infragistics.Win.UltraWinTree.UltraTreeColumnSet = New Infragistics.Win.UltraWinTree.UltraTreeColumnSet()
        Dim UltraTreeNodeColumn6 As Infragistics.Win.UltraWinTree.UltraTreeNodeColumn = New Infragistics.Win.UltraWinTree.UltraTreeNodeColumn()
        Dim UltraTreeNodeColumn7 As Infragistics.Win.UltraWinTree.UltraTreeNodeColumn = New Infragistics.Win.UltraWinTree.UltraTreeNodeColumn()
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraTreeNodeColumn8 As Infragistics.Win.UltraWinTree.UltraTreeNodeColumn = New Infragistics.Win.UltraWinTree.UltraTreeNodeColumn()
        Dim UltraTreeNodeColumn9 As Infragistics.Win.UltraWinTree.UltraTreeNodeColumn = New Infragistics.Win.UltraWinTree.UltraTreeNodeColumn()
        Dim UltraTreeNodeColumn10 As Infragistics.Win.UltraWinTree.UltraTreeNodeColumn = New Infragistics.Win.UltraWinTree.UltraTreeNodeColumn()
        Dim UltraTreeNodeColumn11 As Infragistics.Win.UltraWinTree.UltraTreeNodeColumn = New Infragistics.Win.UltraWinTree.UltraTreeNodeColumn()
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraTreeNodeColumn12 As Infragistics.Win.UltraWinTree.UltraTreeNodeColumn = New Infragistics.Win.UltraWinTree.UltraTreeNodeColumn()
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraTreeColumnSet4 As Infragistics.Win.UltraWinTree.UltraTreeColumnSet = New Infragistics.Win.UltraWinTree.UltraTreeColumnSet()
        Dim UltraTreeNodeColumn13 As Infragistics.Win.UltraWinTree.UltraTreeNodeColumn = New Infragistics.Win.UltraWinTree.UltraTreeNodeColumn()
        Dim UltraTreeNodeColumn14 As Infragistics.Win.UltraWinTree.UltraTreeNodeColumn = New Infragistics.Win.UltraWinTree.UltraTreeNodeColumn()
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraTreeNodeColumn15 As Infragistics.Win.UltraWinTree.UltraTreeNodeColumn = New Infragistics.Win.UltraWinTree.UltraTreeNodeColumn()
        Dim UltraTreeNodeColumn16 As Infragistics.Win.UltraWinTree.UltraTreeNodeColumn = New Infragistics.Win.UltraWinTree.UltraTreeNodeColumn()
        Dim UltraTreeNodeColumn17 As Infragistics.Win.UltraWinTree.UltraTreeNodeColumn = New Infragistics.Win.UltraWinTree.UltraTreeNodeColumn()
        Dim UltraTreeNodeColumn18 As Infragistics.Win.UltraWinTree.UltraTreeNodeColumn = New Infragistics.Win.UltraWinTree.UltraTreeNodeColumn()
        Dim UltraTreeNodeColumn19 As Infragistics.Win.UltraWinTree.UltraTreeNodeColumn = New Infragistics.Win.UltraWinTree.UltraTreeNodeColumn()
        Dim UltraTreeNodeColumn20 As Infragistics.Win.UltraWinTree.UltraTreeNodeColumn = New Infragistics.Win.UltraWinTree.UltraTreeNodeColumn()
        Dim UltraTreeNodeColumn21 As Infragistics.Win.UltraWinTree.UltraTreeNodeColumn = New Infragistics.Win.UltraWinTree.UltraTreeNodeColumn()
        Dim UltraTreeColumnSet5 As Infragistics.Win.UltraWinTree.UltraTreeColumnSet = New Infragistics.Win.UltraWinTree.UltraTreeColumnSet()
        Dim UltraTreeNodeColumn24 As Infragistics.Win.UltraWinTree.UltraTreeNodeColumn = New Infragistics.Win.UltraWinTree.UltraTreeNodeColumn()
        Dim UltraTreeNodeColumn25 As Infragistics.Win.UltraWinTree.UltraTreeNodeColumn = New Infragistics.Win.UltraWinTree.UltraTreeNodeColumn()
        Dim UltraTreeNodeColumn26 As Infragistics.Win.UltraWinTree.UltraTreeNodeColumn = New Infragistics.Win.UltraWinTree.UltraTreeNodeColumn()
        Dim UltraTreeNodeColumn27 As Infragistics.Win.UltraWinTree.UltraTreeNodeColumn = New Infragistics.Win.UltraWinTree.UltraTreeNodeColumn()
        Dim UltraTreeNodeColumn28 As Infragistics.Win.UltraWinTree.UltraTreeNodeColumn = New Infragistics.Win.UltraWinTree.UltraTreeNodeColumn()
        Dim UltraTreeNodeColumn29 As Infragistics.Win.UltraWinTree.UltraTreeNodeColumn = New Infragistics.Win.UltraWinTree.UltraTreeNodeColumn()
        Dim UltraTreeNodeColumn30 As Infragistics.Win.UltraWinTree.UltraTreeNodeColumn = New Infragistics.Win.UltraWinTree.UltraTreeNodeColumn()
        Dim UltraTreeColumnSet6 As Infragistics.Win.UltraWinTree.UltraTreeColumnSet = New Infragistics.Win.UltraWinTree.UltraTreeColumnSet()
        Dim UltraTreeNodeColumn32 As Infragistics.Win.UltraWinTree.UltraTreeNodeColumn = New Infragistics.Win.UltraWinTree.UltraTreeNodeColumn()
        Dim UltraTreeNodeColumn33 As Infragistics.Win.UltraWinTree.UltraTreeNodeColumn = New Infragistics.Win.UltraWinTree.UltraTreeNodeColumn()
        Dim UltraTreeNodeColumn34 As Infragistics.Win.UltraWinTree.UltraTreeNodeColumn = New Infragistics.Win.UltraWinTree.UltraTreeNodeColumn()
        Dim UltraTreeColumnSet7 As Infragistics.Win.UltraWinTree.UltraTreeColumnSet = New Infragistics.Win.UltraWinTree.UltraTreeColumnSet()
        Dim UltraTreeNodeColumn35 As Infragistics.Win.UltraWinTree.UltraTreeNodeColumn = New Infragistics.Win.UltraWinTree.UltraTreeNodeColumn()
        Dim UltraTreeNodeColumn36 As Infragistics.Win.UltraWinTree.UltraTreeNodeColumn = New Infragistics.Win.UltraWinTree.UltraTreeNodeColumn()
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraTreeNodeColumn37 As Infragistics.Win.UltraWinTree.UltraTreeNodeColumn = New Infragistics.Win.UltraWinTree.UltraTreeNodeColumn()
        Dim UltraTreeNodeColumn38 As Infragistics.Win.UltraWinTree.UltraTreeNodeColumn = New Infragistics.Win.UltraWinTree.UltraTreeNodeColumn()
        Dim UltraTreeNodeColumn39 As Infragistics.Win.UltraWinTree.UltraTreeNodeColumn = New Infragistics.Win.UltraWinTree.UltraTreeNodeColumn()
        Dim UltraTreeColumnSet8 As Infragistics.Win.UltraWinTree.UltraTreeColumnSet = New Infragistics.Win.UltraWinTree.UltraTreeColumnSet()
        Dim UltraTreeNodeColumn40 As Infragistics.Win.UltraWinTree.UltraTreeNodeColumn = New Infragistics.Win.UltraWinTree.UltraTreeNodeColumn()
        Dim UltraTreeNodeColumn41 As Infragistics.Win.UltraWinTree.UltraTreeNodeColumn = New Infragistics.Win.UltraWinTree.UltraTreeNodeColumn()
        Dim UltraTreeNodeColumn42 As Infragistics.Win.UltraWinTree.UltraTreeNodeColumn = New Infragistics.Win.UltraWinTree.UltraTreeNodeColumn()
        Dim UltraTreeNodeColumn43 As Infragistics.Win.UltraWinTree.UltraTreeNodeColumn = New Infragistics.Win.UltraWinTree.UltraTreeNodeColumn()
        Dim UltraTreeNodeColumn44 As Infragistics.Win.UltraWinTree.UltraTreeNodeColumn = New Infragistics.Win.UltraWinTree.UltraTreeNodeColumn()
        Dim Override1 As Infragistics.Win.UltraWinTree.Override = New Infragistics.Win.UltraWinTree.Override()
        Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Override2 As Infragistics.Win.UltraWinTree.Override = New Infragistics.Win.UltraWinTree.Override()
        Dim Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Override3 As Infragistics.Win.UltraWinTree.Override = New Infragistics.Win.UltraWinTree.Override()
        Dim Appearance35 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ColScrollRegion1 As Infragistics.Win.UltraWinGrid.ColScrollRegion = New Infragistics.Win.UltraWinGrid.ColScrollRegion(0)
        Dim ColScrollRegion2 As Infragistics.Win.UltraWinGrid.ColScrollRegion = New Infragistics.Win.UltraWinGrid.ColScrollRegion(0)
        Dim ColScrollRegion3 As Infragistics.Win.UltraWinGrid.ColScrollRegion = New Infragistics.Win.UltraWinGrid.ColScrollRegion(0)
        Dim ColScrollRegion4 As Infragistics.Win.UltraWinGrid.ColScrollRegion = New Infragistics.Win.UltraWinGrid.ColScrollRegion(0)
        Dim ColScrollRegion5 As Infragistics.Win.UltraWinGrid.ColScrollRegion = New Infragistics.Win.UltraWinGrid.ColScrollRegion(0)
        Dim ColScrollRegion6 As Infragistics.Win.UltraWinGrid.ColScrollRegion = New Infragistics.Win.UltraWinGrid.ColScrollRegion(0)
        Dim ColScrollRegion7 As Infragistics.Win.UltraWinGrid.ColScrollRegion = New Infragistics.Win.UltraWinGrid.ColScrollRegion(726)
        Dim ColScrollRegion8 As Infragistics.Win.UltraWinGrid.ColScrollRegion = New Infragistics.Win.UltraWinGrid.ColScrollRegion(-634)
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
        Dim Appearance22 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance23 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance24 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance25 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance26 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance27 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance28 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance29 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance30 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance31 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance32 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance33 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance34 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance36 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance37 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance38 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance39 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance40 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance41 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance42 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance43 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance44 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.txtGroupRemarks = New System.Windows.Forms.TextBox()
        Me.optWSNone = New System.Windows.Forms.RadioButton()
        Me.optWSAllWords = New System.Windows.Forms.RadioButton()
        Me.optWSContains = New System.Windows.Forms.RadioButton()
        Me.picView = New System.Windows.Forms.PictureBox()
        Me.frmOutputOptions = New System.Windows.Forms.GroupBox()
        Me.opMatchAll = New System.Windows.Forms.RadioButton()
        Me.opMatchAny = New System.Windows.Forms.RadioButton()
        Me.cmdExit = New System.Windows.Forms.Button()
        Me.cmdProcess = New System.Windows.Forms.Button()
        Me.frmContactGroupsSearch = New System.Windows.Forms.GroupBox()
        Me.optGrpSrchInclude = New System.Windows.Forms.RadioButton()
        Me.optGrpSrchExclude = New System.Windows.Forms.RadioButton()
        Me.dtmExpiresAfter = New VBP_Controls.ctlDateBox()
        Me.dtmExpiresBefore = New VBP_Controls.ctlDateBox()
        Me.dtmEffectiveAfter = New VBP_Controls.ctlDateBox()
        Me.dtmEffectiveBefore = New VBP_Controls.ctlDateBox()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.utrPick = New Infragistics.Win.UltraWinTree.UltraTree()
        Me.lblPick = New System.Windows.Forms.Label()
        Me.Images = New System.Windows.Forms.ImageList(Me.components)
        Me.cmdAllUnselect = New System.Windows.Forms.Button()
        Me.cmdAllSelect = New System.Windows.Forms.Button()
        Me.ugInv = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.udropProduct = New Infragistics.Win.UltraWinGrid.UltraDropDown()
        Me.cmdEntryMode = New System.Windows.Forms.Button()
        Me.tmrA = New System.Windows.Forms.Timer(Me.components)
        Me.lblVendorID = New System.Windows.Forms.Label()
        Me.txtVendorID = New System.Windows.Forms.TextBox()
        Me.cmdToContactSearch = New System.Windows.Forms.Button()
        Me.udropProdDescr = New Infragistics.Win.UltraWinGrid.UltraDropDown()
        Me.frmWordSearch = New System.Windows.Forms.GroupBox()
        CType(Me.picView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.frmOutputOptions.SuspendLayout()
        Me.frmContactGroupsSearch.SuspendLayout()
        CType(Me.utrPick, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ugInv, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.udropProduct, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.udropProdDescr, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.frmWordSearch.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtGroupRemarks
        '
        Me.txtGroupRemarks.AcceptsReturn = True
        Me.txtGroupRemarks.BackColor = System.Drawing.SystemColors.Window
        Me.txtGroupRemarks.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtGroupRemarks.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtGroupRemarks.ForeColor = System.Drawing.Color.Black
        Me.txtGroupRemarks.Location = New System.Drawing.Point(249, 63)
        Me.txtGroupRemarks.MaxLength = 0
        Me.txtGroupRemarks.Name = "txtGroupRemarks"
        Me.txtGroupRemarks.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtGroupRemarks.Size = New System.Drawing.Size(312, 20)
        Me.txtGroupRemarks.TabIndex = 24
        Me.ToolTip1.SetToolTip(Me.txtGroupRemarks, "Invoice ID or list or from:to")
        '
        'optWSNone
        '
        Me.optWSNone.BackColor = System.Drawing.Color.Transparent
        Me.optWSNone.Cursor = System.Windows.Forms.Cursors.Default
        Me.optWSNone.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optWSNone.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optWSNone.Location = New System.Drawing.Point(6, 12)
        Me.optWSNone.Name = "optWSNone"
        Me.optWSNone.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optWSNone.Size = New System.Drawing.Size(78, 22)
        Me.optWSNone.TabIndex = 10
        Me.optWSNone.TabStop = True
        Me.optWSNone.Text = "Starts With"
        Me.ToolTip1.SetToolTip(Me.optWSNone, "Locate a line matching the text as it is typed in.")
        Me.optWSNone.UseVisualStyleBackColor = True
        '
        'optWSAllWords
        '
        Me.optWSAllWords.BackColor = System.Drawing.Color.Transparent
        Me.optWSAllWords.Cursor = System.Windows.Forms.Cursors.Default
        Me.optWSAllWords.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optWSAllWords.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optWSAllWords.Location = New System.Drawing.Point(166, 12)
        Me.optWSAllWords.Name = "optWSAllWords"
        Me.optWSAllWords.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optWSAllWords.Size = New System.Drawing.Size(72, 22)
        Me.optWSAllWords.TabIndex = 9
        Me.optWSAllWords.TabStop = True
        Me.optWSAllWords.Text = "All Words"
        Me.ToolTip1.SetToolTip(Me.optWSAllWords, "Limit the dropdown to rows that contain all the words typed in.  Activitated when" & _
        " a Space is pressed.")
        Me.optWSAllWords.UseVisualStyleBackColor = True
        '
        'optWSContains
        '
        Me.optWSContains.BackColor = System.Drawing.Color.Transparent
        Me.optWSContains.Cursor = System.Windows.Forms.Cursors.Default
        Me.optWSContains.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optWSContains.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optWSContains.Location = New System.Drawing.Point(92, 12)
        Me.optWSContains.Name = "optWSContains"
        Me.optWSContains.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optWSContains.Size = New System.Drawing.Size(68, 22)
        Me.optWSContains.TabIndex = 8
        Me.optWSContains.TabStop = True
        Me.optWSContains.Text = "Contains"
        Me.ToolTip1.SetToolTip(Me.optWSContains, "Limit the dropdown to rows containing the text.  Activitated when a Space is pres" & _
        "sed.")
        Me.optWSContains.UseVisualStyleBackColor = True
        '
        'picView
        '
        Me.picView.BackColor = System.Drawing.SystemColors.Control
        Me.picView.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.picView.Cursor = System.Windows.Forms.Cursors.Default
        Me.picView.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picView.ForeColor = System.Drawing.SystemColors.ControlText
        Me.picView.Image = CType(resources.GetObject("picView.Image"), System.Drawing.Image)
        Me.picView.Location = New System.Drawing.Point(730, 169)
        Me.picView.Name = "picView"
        Me.picView.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.picView.Size = New System.Drawing.Size(61, 21)
        Me.picView.TabIndex = 7
        Me.picView.TabStop = False
        Me.picView.Visible = False
        '
        'frmOutputOptions
        '
        Me.frmOutputOptions.BackColor = System.Drawing.SystemColors.Control
        Me.frmOutputOptions.Controls.Add(Me.opMatchAll)
        Me.frmOutputOptions.Controls.Add(Me.opMatchAny)
        Me.frmOutputOptions.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frmOutputOptions.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frmOutputOptions.Location = New System.Drawing.Point(12, 351)
        Me.frmOutputOptions.Name = "frmOutputOptions"
        Me.frmOutputOptions.Padding = New System.Windows.Forms.Padding(0)
        Me.frmOutputOptions.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.frmOutputOptions.Size = New System.Drawing.Size(575, 91)
        Me.frmOutputOptions.TabIndex = 11
        Me.frmOutputOptions.TabStop = False
        Me.frmOutputOptions.Text = "Match Selected Groups"
        Me.frmOutputOptions.Visible = False
        '
        'opMatchAll
        '
        Me.opMatchAll.BackColor = System.Drawing.SystemColors.Control
        Me.opMatchAll.Checked = True
        Me.opMatchAll.Cursor = System.Windows.Forms.Cursors.Default
        Me.opMatchAll.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.opMatchAll.ForeColor = System.Drawing.SystemColors.ControlText
        Me.opMatchAll.Location = New System.Drawing.Point(12, 28)
        Me.opMatchAll.Name = "opMatchAll"
        Me.opMatchAll.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.opMatchAll.Size = New System.Drawing.Size(189, 17)
        Me.opMatchAll.TabIndex = 16
        Me.opMatchAll.TabStop = True
        Me.opMatchAll.Text = "Must Match All Selected"
        Me.opMatchAll.UseVisualStyleBackColor = False
        '
        'opMatchAny
        '
        Me.opMatchAny.BackColor = System.Drawing.SystemColors.Control
        Me.opMatchAny.Cursor = System.Windows.Forms.Cursors.Default
        Me.opMatchAny.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.opMatchAny.ForeColor = System.Drawing.SystemColors.ControlText
        Me.opMatchAny.Location = New System.Drawing.Point(12, 55)
        Me.opMatchAny.Name = "opMatchAny"
        Me.opMatchAny.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.opMatchAny.Size = New System.Drawing.Size(189, 17)
        Me.opMatchAny.TabIndex = 15
        Me.opMatchAny.TabStop = True
        Me.opMatchAny.Text = "Can Match Any of the Selected"
        Me.opMatchAny.UseVisualStyleBackColor = False
        '
        'cmdExit
        '
        Me.cmdExit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdExit.BackColor = System.Drawing.SystemColors.Control
        Me.cmdExit.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdExit.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdExit.Location = New System.Drawing.Point(853, 419)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdExit.Size = New System.Drawing.Size(71, 23)
        Me.cmdExit.TabIndex = 3
        Me.cmdExit.Text = "Cancel"
        Me.cmdExit.UseVisualStyleBackColor = True
        '
        'cmdProcess
        '
        Me.cmdProcess.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdProcess.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.cmdProcess.BackColor = System.Drawing.SystemColors.Control
        Me.cmdProcess.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdProcess.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdProcess.Location = New System.Drawing.Point(593, 419)
        Me.cmdProcess.Name = "cmdProcess"
        Me.cmdProcess.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdProcess.Size = New System.Drawing.Size(131, 23)
        Me.cmdProcess.TabIndex = 1
        Me.cmdProcess.Text = "Add Selected Groups"
        Me.cmdProcess.UseVisualStyleBackColor = True
        '
        'frmContactGroupsSearch
        '
        Me.frmContactGroupsSearch.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.frmContactGroupsSearch.BackColor = System.Drawing.SystemColors.Control
        Me.frmContactGroupsSearch.Controls.Add(Me.txtGroupRemarks)
        Me.frmContactGroupsSearch.Controls.Add(Me.optGrpSrchInclude)
        Me.frmContactGroupsSearch.Controls.Add(Me.optGrpSrchExclude)
        Me.frmContactGroupsSearch.Controls.Add(Me.dtmExpiresAfter)
        Me.frmContactGroupsSearch.Controls.Add(Me.dtmExpiresBefore)
        Me.frmContactGroupsSearch.Controls.Add(Me.dtmEffectiveAfter)
        Me.frmContactGroupsSearch.Controls.Add(Me.dtmEffectiveBefore)
        Me.frmContactGroupsSearch.Controls.Add(Me.Label35)
        Me.frmContactGroupsSearch.Controls.Add(Me.Label41)
        Me.frmContactGroupsSearch.Controls.Add(Me.Label40)
        Me.frmContactGroupsSearch.Controls.Add(Me.Label1)
        Me.frmContactGroupsSearch.Controls.Add(Me.Label2)
        Me.frmContactGroupsSearch.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frmContactGroupsSearch.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frmContactGroupsSearch.Location = New System.Drawing.Point(12, 351)
        Me.frmContactGroupsSearch.Name = "frmContactGroupsSearch"
        Me.frmContactGroupsSearch.Padding = New System.Windows.Forms.Padding(0)
        Me.frmContactGroupsSearch.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.frmContactGroupsSearch.Size = New System.Drawing.Size(575, 91)
        Me.frmContactGroupsSearch.TabIndex = 17
        Me.frmContactGroupsSearch.TabStop = False
        Me.frmContactGroupsSearch.Text = "Match Selected Groups"
        Me.frmContactGroupsSearch.Visible = False
        '
        'optGrpSrchInclude
        '
        Me.optGrpSrchInclude.BackColor = System.Drawing.SystemColors.Control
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
        Me.optGrpSrchInclude.Text = "Include Matching Contacts"
        Me.optGrpSrchInclude.UseVisualStyleBackColor = False
        '
        'optGrpSrchExclude
        '
        Me.optGrpSrchExclude.BackColor = System.Drawing.SystemColors.Control
        Me.optGrpSrchExclude.Cursor = System.Windows.Forms.Cursors.Default
        Me.optGrpSrchExclude.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optGrpSrchExclude.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optGrpSrchExclude.Location = New System.Drawing.Point(8, 40)
        Me.optGrpSrchExclude.Name = "optGrpSrchExclude"
        Me.optGrpSrchExclude.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optGrpSrchExclude.Size = New System.Drawing.Size(161, 17)
        Me.optGrpSrchExclude.TabIndex = 18
        Me.optGrpSrchExclude.TabStop = True
        Me.optGrpSrchExclude.Text = "Exclude Matching Contacts"
        Me.optGrpSrchExclude.UseVisualStyleBackColor = False
        '
        'dtmExpiresAfter
        '
        Me.dtmExpiresAfter.HourFormat = VBP_Controls.ctlDateBox.HourFormatType.Format24Hour
        Me.dtmExpiresAfter.Location = New System.Drawing.Point(249, 16)
        Me.dtmExpiresAfter.MinuteChange = 0
        Me.dtmExpiresAfter.MouseIcon = System.Windows.Forms.Cursors.IBeam
        Me.dtmExpiresAfter.Name = "dtmExpiresAfter"
        Me.dtmExpiresAfter.SelLength = 0
        Me.dtmExpiresAfter.SelStart = 0
        Me.dtmExpiresAfter.SelText = ""
        Me.dtmExpiresAfter.ShowCentury = True
        Me.dtmExpiresAfter.ShowDateDrop = True
        Me.dtmExpiresAfter.ShowSpinner = True
        Me.dtmExpiresAfter.ShowTime = False
        Me.dtmExpiresAfter.Size = New System.Drawing.Size(84, 20)
        Me.dtmExpiresAfter.TabIndex = 20
        Me.dtmExpiresAfter.ToolTip = ""
        Me.dtmExpiresAfter.UseAMPM = False
        Me.dtmExpiresAfter.Value = New Date(0)
        '
        'dtmExpiresBefore
        '
        Me.dtmExpiresBefore.HourFormat = VBP_Controls.ctlDateBox.HourFormatType.Format24Hour
        Me.dtmExpiresBefore.Location = New System.Drawing.Point(383, 16)
        Me.dtmExpiresBefore.MinuteChange = 0
        Me.dtmExpiresBefore.MouseIcon = System.Windows.Forms.Cursors.IBeam
        Me.dtmExpiresBefore.Name = "dtmExpiresBefore"
        Me.dtmExpiresBefore.SelLength = 0
        Me.dtmExpiresBefore.SelStart = 0
        Me.dtmExpiresBefore.SelText = ""
        Me.dtmExpiresBefore.ShowCentury = True
        Me.dtmExpiresBefore.ShowDateDrop = True
        Me.dtmExpiresBefore.ShowSpinner = True
        Me.dtmExpiresBefore.ShowTime = False
        Me.dtmExpiresBefore.Size = New System.Drawing.Size(84, 20)
        Me.dtmExpiresBefore.TabIndex = 21
        Me.dtmExpiresBefore.ToolTip = ""
        Me.dtmExpiresBefore.UseAMPM = False
        Me.dtmExpiresBefore.Value = New Date(0)
        '
        'dtmEffectiveAfter
        '
        Me.dtmEffectiveAfter.HourFormat = VBP_Controls.ctlDateBox.HourFormatType.Format24Hour
        Me.dtmEffectiveAfter.Location = New System.Drawing.Point(249, 37)
        Me.dtmEffectiveAfter.MinuteChange = 0
        Me.dtmEffectiveAfter.MouseIcon = System.Windows.Forms.Cursors.IBeam
        Me.dtmEffectiveAfter.Name = "dtmEffectiveAfter"
        Me.dtmEffectiveAfter.SelLength = 0
        Me.dtmEffectiveAfter.SelStart = 0
        Me.dtmEffectiveAfter.SelText = ""
        Me.dtmEffectiveAfter.ShowCentury = True
        Me.dtmEffectiveAfter.ShowDateDrop = True
        Me.dtmEffectiveAfter.ShowSpinner = True
        Me.dtmEffectiveAfter.ShowTime = False
        Me.dtmEffectiveAfter.Size = New System.Drawing.Size(84, 20)
        Me.dtmEffectiveAfter.TabIndex = 22
        Me.dtmEffectiveAfter.ToolTip = ""
        Me.dtmEffectiveAfter.UseAMPM = False
        Me.dtmEffectiveAfter.Value = New Date(0)
        '
        'dtmEffectiveBefore
        '
        Me.dtmEffectiveBefore.HourFormat = VBP_Controls.ctlDateBox.HourFormatType.Format24Hour
        Me.dtmEffectiveBefore.Location = New System.Drawing.Point(383, 37)
        Me.dtmEffectiveBefore.MinuteChange = 0
        Me.dtmEffectiveBefore.MouseIcon = System.Windows.Forms.Cursors.IBeam
        Me.dtmEffectiveBefore.Name = "dtmEffectiveBefore"
        Me.dtmEffectiveBefore.SelLength = 0
        Me.dtmEffectiveBefore.SelStart = 0
        Me.dtmEffectiveBefore.SelText = ""
        Me.dtmEffectiveBefore.ShowCentury = True
        Me.dtmEffectiveBefore.ShowDateDrop = True
        Me.dtmEffectiveBefore.ShowSpinner = True
        Me.dtmEffectiveBefore.ShowTime = False
        Me.dtmEffectiveBefore.Size = New System.Drawing.Size(84, 20)
        Me.dtmEffectiveBefore.TabIndex = 23
        Me.dtmEffectiveBefore.ToolTip = ""
        Me.dtmEffectiveBefore.UseAMPM = False
        Me.dtmEffectiveBefore.Value = New Date(0)
        '
        'Label35
        '
        Me.Label35.BackColor = System.Drawing.SystemColors.Control
        Me.Label35.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label35.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label35.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label35.Location = New System.Drawing.Point(156, 65)
        Me.Label35.Name = "Label35"
        Me.Label35.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label35.Size = New System.Drawing.Size(90, 17)
        Me.Label35.TabIndex = 29
        Me.Label35.Text = "Remarks/Notes:"
        Me.Label35.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label41
        '
        Me.Label41.BackColor = System.Drawing.SystemColors.Control
        Me.Label41.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label41.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label41.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label41.Location = New System.Drawing.Point(343, 18)
        Me.Label41.Name = "Label41"
        Me.Label41.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label41.Size = New System.Drawing.Size(40, 17)
        Me.Label41.TabIndex = 28
        Me.Label41.Text = "before: "
        Me.Label41.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label40
        '
        Me.Label40.BackColor = System.Drawing.SystemColors.Control
        Me.Label40.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label40.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label40.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label40.Location = New System.Drawing.Point(162, 18)
        Me.Label40.Name = "Label40"
        Me.Label40.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label40.Size = New System.Drawing.Size(84, 17)
        Me.Label40.TabIndex = 27
        Me.Label40.Text = "Expires after:"
        Me.Label40.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(343, 39)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(40, 17)
        Me.Label1.TabIndex = 26
        Me.Label1.Text = "before: "
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(165, 39)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(81, 17)
        Me.Label2.TabIndex = 25
        Me.Label2.Text = "Effective after:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'utrPick
        '
        Me.utrPick.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.utrPick.BorderStyle = CType(15, Infragistics.Win.UIElementBorderStyle)
        UltraTreeNodeColumn1.Key = "Code"
        UltraTreeNodeColumn1.LayoutInfo.SpanX = 2
        UltraTreeNodeColumn1.LayoutInfo.SpanY = 2
        UltraTreeNodeColumn2.Key = "Description"
        UltraTreeNodeColumn2.LayoutInfo.PreferredCellSize = New System.Drawing.Size(255, 24)
        UltraTreeNodeColumn2.LayoutInfo.PreferredLabelSize = New System.Drawing.Size(255, 28)
        UltraTreeNodeColumn2.LayoutInfo.SpanX = 2
        UltraTreeNodeColumn2.LayoutInfo.SpanY = 2
        UltraTreeColumnSet1.Columns.Add(UltraTreeNodeColumn1)
        UltraTreeColumnSet1.Columns.Add(UltraTreeNodeColumn2)
        UltraTreeColumnSet1.Key = "Category"
        UltraTreeColumnSet1.LabelPosition = Infragistics.Win.UltraWinTree.NodeLayoutLabelPosition.None
        UltraTreeNodeColumn3.AllowCellEdit = CType(4, Infragistics.Win.UltraWinTree.AllowCellEdit)
        UltraTreeNodeColumn3.DataType = GetType(Boolean)
        UltraTreeNodeColumn3.Key = "Select"
        UltraTreeNodeColumn3.LayoutInfo.AllowCellSizing = CType(2, Infragistics.Win.UltraWinTree.LayoutSizing)
        UltraTreeNodeColumn3.LayoutInfo.AllowLabelSizing = CType(2, Infragistics.Win.UltraWinTree.LayoutSizing)
        UltraTreeNodeColumn3.LayoutInfo.PreferredCellSize = New System.Drawing.Size(26, 24)
        UltraTreeNodeColumn3.LayoutInfo.PreferredLabelSize = New System.Drawing.Size(26, 28)
        UltraTreeNodeColumn3.LayoutInfo.SpanX = 2
        UltraTreeNodeColumn3.LayoutInfo.SpanY = 2
        UltraTreeNodeColumn4.Key = "Code"
        UltraTreeNodeColumn4.LayoutInfo.PreferredCellSize = New System.Drawing.Size(175, 24)
        UltraTreeNodeColumn4.LayoutInfo.PreferredLabelSize = New System.Drawing.Size(175, 0)
        UltraTreeNodeColumn4.LayoutInfo.SpanX = 2
        UltraTreeNodeColumn4.LayoutInfo.SpanY = 2
        UltraTreeNodeColumn5.Key = "Description"
        UltraTreeNodeColumn5.LayoutInfo.PreferredCellSize = New System.Drawing.Size(500, 24)
        UltraTreeNodeColumn5.LayoutInfo.PreferredLabelSize = New System.Drawing.Size(500, 0)
        UltraTreeNodeColumn5.LayoutInfo.SpanX = 2
        UltraTreeNodeColumn5.LayoutInfo.SpanY = 2
        UltraTreeColumnSet2.Columns.Add(UltraTreeNodeColumn3)
        UltraTreeColumnSet2.Columns.Add(UltraTreeNodeColumn4)
        UltraTreeColumnSet2.Columns.Add(UltraTreeNodeColumn5)
        UltraTreeColumnSet2.Key = "GroupToAdd"
        UltraTreeColumnSet2.LabelPosition = Infragistics.Win.UltraWinTree.NodeLayoutLabelPosition.None
        UltraTreeNodeColumn6.Key = "CodeInvisible"
        UltraTreeNodeColumn6.Text = "CdInv"
        UltraTreeNodeColumn6.Visible = False
        UltraTreeNodeColumn7.AllowCellEdit = CType(4, Infragistics.Win.UltraWinTree.AllowCellEdit)
        Appearance2.TextHAlignAsString = "Center"
        UltraTreeNodeColumn7.CellAppearance = Appearance2
        UltraTreeNodeColumn7.DataType = GetType(Double)
        UltraTreeNodeColumn7.Key = "Quantity"
        UltraTreeNodeColumn7.LayoutInfo.SpanX = 2
        UltraTreeNodeColumn7.LayoutInfo.SpanY = 2
        UltraTreeNodeColumn8.Key = "Code"
        UltraTreeNodeColumn8.LayoutInfo.PreferredLabelSize = New System.Drawing.Size(175, 0)
        UltraTreeNodeColumn8.LayoutInfo.SpanX = 2
        UltraTreeNodeColumn8.LayoutInfo.SpanY = 2
        UltraTreeNodeColumn9.Key = "Description"
        UltraTreeNodeColumn9.LayoutInfo.PreferredLabelSize = New System.Drawing.Size(450, 0)
        UltraTreeNodeColumn9.LayoutInfo.SpanX = 2
        UltraTreeNodeColumn9.LayoutInfo.SpanY = 2
        UltraTreeNodeColumn10.Key = "InvisCatDescr"
        UltraTreeNodeColumn10.Visible = False
        Appearance1.TextHAlignAsString = "Right"
        UltraTreeNodeColumn11.ActiveCellAppearance = Appearance1
        Appearance3.TextHAlignAsString = "Right"
        UltraTreeNodeColumn11.CellAppearance = Appearance3
        UltraTreeNodeColumn11.Format = "#,##0.## "
        UltraTreeNodeColumn11.Key = "OnHand"
        UltraTreeNodeColumn11.Text = "On Hand"
        Appearance4.TextHAlignAsString = "Right"
        UltraTreeNodeColumn12.ActiveCellAppearance = Appearance4
        Appearance5.TextHAlignAsString = "Right"
        UltraTreeNodeColumn12.CellAppearance = Appearance5
        UltraTreeNodeColumn12.Format = "#,##0.00 "
        UltraTreeNodeColumn12.Key = "Price"
        UltraTreeNodeColumn12.LayoutInfo.PreferredLabelSize = New System.Drawing.Size(75, 0)
        UltraTreeColumnSet3.Columns.Add(UltraTreeNodeColumn6)
        UltraTreeColumnSet3.Columns.Add(UltraTreeNodeColumn7)
        UltraTreeColumnSet3.Columns.Add(UltraTreeNodeColumn8)
        UltraTreeColumnSet3.Columns.Add(UltraTreeNodeColumn9)
        UltraTreeColumnSet3.Columns.Add(UltraTreeNodeColumn10)
        UltraTreeColumnSet3.Columns.Add(UltraTreeNodeColumn11)
        UltraTreeColumnSet3.Columns.Add(UltraTreeNodeColumn12)
        UltraTreeColumnSet3.Key = "InvQtyCodeDescr"
        UltraTreeNodeColumn13.Key = "CodeInvisible"
        UltraTreeNodeColumn13.Visible = False
        UltraTreeNodeColumn14.AllowCellEdit = CType(4, Infragistics.Win.UltraWinTree.AllowCellEdit)
        Appearance6.TextHAlignAsString = "Center"
        UltraTreeNodeColumn14.CellAppearance = Appearance6
        UltraTreeNodeColumn14.DataType = GetType(Double)
        UltraTreeNodeColumn14.Key = "QtyToInv"
        UltraTreeNodeColumn14.Text = "Qty to Inv"
        UltraTreeNodeColumn15.Key = "ProductCode"
        UltraTreeNodeColumn15.LayoutInfo.PreferredLabelSize = New System.Drawing.Size(175, 0)
        UltraTreeNodeColumn15.Text = "Product Code"
        UltraTreeNodeColumn16.Key = "Description"
        UltraTreeNodeColumn16.LayoutInfo.PreferredLabelSize = New System.Drawing.Size(500, 0)
        UltraTreeNodeColumn17.Key = "CatCol"
        UltraTreeNodeColumn17.Text = "Cat Col (no show)"
        UltraTreeNodeColumn17.Visible = False
        UltraTreeNodeColumn18.Key = "OnHand"
        UltraTreeNodeColumn18.Text = "On Hand"
        UltraTreeNodeColumn19.Key = "Ordered"
        UltraTreeNodeColumn20.Key = "PrevInv"
        UltraTreeNodeColumn20.Text = "Prev Inv"
        UltraTreeNodeColumn21.Key = "RecID"
        UltraTreeNodeColumn21.Text = "ID (no show)"
        UltraTreeNodeColumn21.Visible = False
        UltraTreeColumnSet4.Columns.Add(UltraTreeNodeColumn13)
        UltraTreeColumnSet4.Columns.Add(UltraTreeNodeColumn14)
        UltraTreeColumnSet4.Columns.Add(UltraTreeNodeColumn15)
        UltraTreeColumnSet4.Columns.Add(UltraTreeNodeColumn16)
        UltraTreeColumnSet4.Columns.Add(UltraTreeNodeColumn17)
        UltraTreeColumnSet4.Columns.Add(UltraTreeNodeColumn18)
        UltraTreeColumnSet4.Columns.Add(UltraTreeNodeColumn19)
        UltraTreeColumnSet4.Columns.Add(UltraTreeNodeColumn20)
        UltraTreeColumnSet4.Columns.Add(UltraTreeNodeColumn21)
        UltraTreeColumnSet4.Key = "SalesOrdToInv"
        UltraTreeNodeColumn24.AllowCellEdit = CType(4, Infragistics.Win.UltraWinTree.AllowCellEdit)
        UltraTreeNodeColumn24.DataType = GetType(Boolean)
        UltraTreeNodeColumn24.Key = "DSSelect"
        UltraTreeNodeColumn24.Text = "Select"
        UltraTreeNodeColumn25.Key = "DSID"
        UltraTreeNodeColumn25.LayoutInfo.PreferredCellSize = New System.Drawing.Size(50, 0)
        UltraTreeNodeColumn25.LayoutInfo.PreferredLabelSize = New System.Drawing.Size(50, 0)
        UltraTreeNodeColumn25.Text = "ID"
        UltraTreeNodeColumn26.Key = "DSType"
        UltraTreeNodeColumn26.LayoutInfo.PreferredCellSize = New System.Drawing.Size(120, 0)
        UltraTreeNodeColumn26.LayoutInfo.PreferredLabelSize = New System.Drawing.Size(120, 0)
        UltraTreeNodeColumn26.Text = "Type"
        UltraTreeNodeColumn27.Key = "DSDescr"
        UltraTreeNodeColumn27.LayoutInfo.PreferredCellSize = New System.Drawing.Size(450, 0)
        UltraTreeNodeColumn27.LayoutInfo.PreferredLabelSize = New System.Drawing.Size(450, 0)
        UltraTreeNodeColumn27.Text = "Description"
        UltraTreeNodeColumn28.Key = "DSIDK"
        UltraTreeNodeColumn28.Visible = False
        UltraTreeNodeColumn29.Key = "DSDate"
        UltraTreeNodeColumn29.LayoutInfo.PreferredCellSize = New System.Drawing.Size(60, 0)
        UltraTreeNodeColumn29.LayoutInfo.PreferredLabelSize = New System.Drawing.Size(60, 0)
        UltraTreeNodeColumn29.Text = "Date"
        UltraTreeNodeColumn30.Key = "DSLocation"
        UltraTreeNodeColumn30.LayoutInfo.PreferredCellSize = New System.Drawing.Size(700, 0)
        UltraTreeNodeColumn30.LayoutInfo.PreferredLabelSize = New System.Drawing.Size(700, 0)
        UltraTreeNodeColumn30.Text = "Location"
        UltraTreeColumnSet5.Columns.Add(UltraTreeNodeColumn24)
        UltraTreeColumnSet5.Columns.Add(UltraTreeNodeColumn25)
        UltraTreeColumnSet5.Columns.Add(UltraTreeNodeColumn26)
        UltraTreeColumnSet5.Columns.Add(UltraTreeNodeColumn27)
        UltraTreeColumnSet5.Columns.Add(UltraTreeNodeColumn28)
        UltraTreeColumnSet5.Columns.Add(UltraTreeNodeColumn29)
        UltraTreeColumnSet5.Columns.Add(UltraTreeNodeColumn30)
        UltraTreeColumnSet5.Key = "DocumentSel"
        UltraTreeNodeColumn32.AllowCellEdit = CType(4, Infragistics.Win.UltraWinTree.AllowCellEdit)
        UltraTreeNodeColumn32.DataType = GetType(Boolean)
        UltraTreeNodeColumn32.Key = "Select"
        UltraTreeNodeColumn32.LayoutInfo.PreferredCellSize = New System.Drawing.Size(15, 24)
        UltraTreeNodeColumn32.LayoutInfo.PreferredLabelSize = New System.Drawing.Size(15, 24)
        UltraTreeNodeColumn33.Key = "Code"
        UltraTreeNodeColumn33.LayoutInfo.PreferredCellSize = New System.Drawing.Size(205, 24)
        UltraTreeNodeColumn33.LayoutInfo.PreferredLabelSize = New System.Drawing.Size(205, 24)
        UltraTreeNodeColumn34.Key = "Description"
        UltraTreeNodeColumn34.LayoutInfo.PreferredCellSize = New System.Drawing.Size(475, 24)
        UltraTreeNodeColumn34.LayoutInfo.PreferredLabelSize = New System.Drawing.Size(475, 24)
        UltraTreeColumnSet6.Columns.Add(UltraTreeNodeColumn32)
        UltraTreeColumnSet6.Columns.Add(UltraTreeNodeColumn33)
        UltraTreeColumnSet6.Columns.Add(UltraTreeNodeColumn34)
        UltraTreeColumnSet6.Key = "RootSelectCodeDescr"
        UltraTreeNodeColumn35.AllowCellEdit = CType(4, Infragistics.Win.UltraWinTree.AllowCellEdit)
        UltraTreeNodeColumn35.DataType = GetType(Boolean)
        UltraTreeNodeColumn35.Key = "Select"
        UltraTreeNodeColumn35.LayoutInfo.PreferredCellSize = New System.Drawing.Size(26, 0)
        UltraTreeNodeColumn35.LayoutInfo.PreferredLabelSize = New System.Drawing.Size(26, 0)
        UltraTreeNodeColumn36.DataType = GetType(Decimal)
        Appearance7.TextHAlignAsString = "Right"
        UltraTreeNodeColumn36.HeaderAppearance = Appearance7
        UltraTreeNodeColumn36.Key = "ID"
        UltraTreeNodeColumn36.LayoutInfo.PreferredCellSize = New System.Drawing.Size(65, 0)
        UltraTreeNodeColumn36.LayoutInfo.PreferredLabelSize = New System.Drawing.Size(65, 0)
        UltraTreeNodeColumn37.Key = "Date"
        UltraTreeNodeColumn37.LayoutInfo.PreferredCellSize = New System.Drawing.Size(80, 0)
        UltraTreeNodeColumn37.LayoutInfo.PreferredLabelSize = New System.Drawing.Size(80, 0)
        UltraTreeNodeColumn38.Key = "ActivityOrPO"
        UltraTreeNodeColumn38.Visible = False
        UltraTreeNodeColumn39.Key = "Text"
        UltraTreeNodeColumn39.LayoutInfo.PreferredCellSize = New System.Drawing.Size(500, 0)
        UltraTreeNodeColumn39.LayoutInfo.PreferredLabelSize = New System.Drawing.Size(500, 0)
        UltraTreeColumnSet7.Columns.Add(UltraTreeNodeColumn35)
        UltraTreeColumnSet7.Columns.Add(UltraTreeNodeColumn36)
        UltraTreeColumnSet7.Columns.Add(UltraTreeNodeColumn37)
        UltraTreeColumnSet7.Columns.Add(UltraTreeNodeColumn38)
        UltraTreeColumnSet7.Columns.Add(UltraTreeNodeColumn39)
        UltraTreeColumnSet7.Key = "ActivityPO"
        UltraTreeColumnSet7.LabelPosition = Infragistics.Win.UltraWinTree.NodeLayoutLabelPosition.None
        UltraTreeNodeColumn40.AllowCellEdit = CType(4, Infragistics.Win.UltraWinTree.AllowCellEdit)
        UltraTreeNodeColumn40.DataType = GetType(Double)
        UltraTreeNodeColumn40.Key = "New Qty"
        UltraTreeNodeColumn40.LayoutInfo.MinimumCellSize = New System.Drawing.Size(60, 0)
        UltraTreeNodeColumn40.LayoutInfo.MinimumLabelSize = New System.Drawing.Size(60, 0)
        UltraTreeNodeColumn41.DataType = GetType(Double)
        UltraTreeNodeColumn41.Key = "Orig Qty"
        UltraTreeNodeColumn41.LayoutInfo.PreferredCellSize = New System.Drawing.Size(60, 0)
        UltraTreeNodeColumn41.LayoutInfo.PreferredLabelSize = New System.Drawing.Size(60, 0)
        UltraTreeNodeColumn42.Key = "Code"
        UltraTreeNodeColumn42.LayoutInfo.PreferredCellSize = New System.Drawing.Size(150, 0)
        UltraTreeNodeColumn42.LayoutInfo.PreferredLabelSize = New System.Drawing.Size(150, 0)
        UltraTreeNodeColumn43.Key = "Descr"
        UltraTreeNodeColumn43.LayoutInfo.PreferredCellSize = New System.Drawing.Size(350, 0)
        UltraTreeNodeColumn43.LayoutInfo.PreferredLabelSize = New System.Drawing.Size(350, 0)
        UltraTreeNodeColumn44.Key = "LineID"
        UltraTreeNodeColumn44.LayoutInfo.PreferredCellSize = New System.Drawing.Size(80, 0)
        UltraTreeNodeColumn44.LayoutInfo.PreferredLabelSize = New System.Drawing.Size(80, 0)
        UltraTreeNodeColumn44.Visible = False
        UltraTreeColumnSet8.Columns.Add(UltraTreeNodeColumn40)
        UltraTreeColumnSet8.Columns.Add(UltraTreeNodeColumn41)
        UltraTreeColumnSet8.Columns.Add(UltraTreeNodeColumn42)
        UltraTreeColumnSet8.Columns.Add(UltraTreeNodeColumn43)
        UltraTreeColumnSet8.Columns.Add(UltraTreeNodeColumn44)
        UltraTreeColumnSet8.Key = "NewOrigQtyCodeDescr"
        Me.utrPick.ColumnSettings.ColumnSets.Add(UltraTreeColumnSet1)
        Me.utrPick.ColumnSettings.ColumnSets.Add(UltraTreeColumnSet2)
        Me.utrPick.ColumnSettings.ColumnSets.Add(UltraTreeColumnSet3)
        Me.utrPick.ColumnSettings.ColumnSets.Add(UltraTreeColumnSet4)
        Me.utrPick.ColumnSettings.ColumnSets.Add(UltraTreeColumnSet5)
        Me.utrPick.ColumnSettings.ColumnSets.Add(UltraTreeColumnSet6)
        Me.utrPick.ColumnSettings.ColumnSets.Add(UltraTreeColumnSet7)
        Me.utrPick.ColumnSettings.ColumnSets.Add(UltraTreeColumnSet8)
        Me.utrPick.Location = New System.Drawing.Point(12, 38)
        Me.utrPick.Name = "utrPick"
        Override1.CellClickAction = CType(1, Infragistics.Win.UltraWinTree.CellClickAction)
        Appearance8.FontData.BoldAsString = "True"
        Override1.NodeAppearance = Appearance8
        Override1.NodeStyle = CType(4, Infragistics.Win.UltraWinTree.NodeStyle)
        Override2.CellClickAction = CType(1, Infragistics.Win.UltraWinTree.CellClickAction)
        Appearance9.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Appearance9.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Override2.NodeAppearance = Appearance9
        Override2.UseEditor = Infragistics.Win.DefaultableBoolean.[False]
        Me.utrPick.NodeLevelOverrides.Add(Override1)
        Me.utrPick.NodeLevelOverrides.Add(Override2)
        Override3.CellClickAction = CType(3, Infragistics.Win.UltraWinTree.CellClickAction)
        Override3.NodeStyle = Infragistics.Win.UltraWinTree.NodeStyle.Standard
        Me.utrPick.Override = Override3
        Me.utrPick.Size = New System.Drawing.Size(912, 307)
        Me.utrPick.TabIndex = 0
        '
        'lblPick
        '
        Me.lblPick.BackColor = System.Drawing.SystemColors.Control
        Me.lblPick.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPick.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPick.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPick.Location = New System.Drawing.Point(13, 12)
        Me.lblPick.Name = "lblPick"
        Me.lblPick.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPick.Size = New System.Drawing.Size(523, 17)
        Me.lblPick.TabIndex = 4
        Me.lblPick.Text = "Check each Group that you wish to add.  "
        '
        'Images
        '
        Me.Images.ImageStream = CType(resources.GetObject("Images.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.Images.TransparentColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Images.Images.SetKeyName(0, "UnChecked")
        Me.Images.Images.SetKeyName(1, "Checked")
        Me.Images.Images.SetKeyName(2, "Plus")
        Me.Images.Images.SetKeyName(3, "TextBox")
        Me.Images.Images.SetKeyName(4, "Minus")
        '
        'cmdAllUnselect
        '
        Me.cmdAllUnselect.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdAllUnselect.Location = New System.Drawing.Point(746, 9)
        Me.cmdAllUnselect.Name = "cmdAllUnselect"
        Me.cmdAllUnselect.Size = New System.Drawing.Size(179, 23)
        Me.cmdAllUnselect.TabIndex = 23
        Me.cmdAllUnselect.Text = "Unselect All"
        Me.cmdAllUnselect.Visible = False
        '
        'cmdAllSelect
        '
        Me.cmdAllSelect.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdAllSelect.Location = New System.Drawing.Point(661, 9)
        Me.cmdAllSelect.Name = "cmdAllSelect"
        Me.cmdAllSelect.Size = New System.Drawing.Size(179, 23)
        Me.cmdAllSelect.TabIndex = 22
        Me.cmdAllSelect.Text = "Select All"
        Me.cmdAllSelect.Visible = False
        '
        'ugInv
        '
        Me.ugInv.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance35.BackColor = System.Drawing.SystemColors.Window
        Appearance35.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.ugInv.DisplayLayout.Appearance = Appearance35
        Me.ugInv.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.ugInv.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Me.ugInv.DisplayLayout.ColScrollRegions.Add(ColScrollRegion1)
        Me.ugInv.DisplayLayout.ColScrollRegions.Add(ColScrollRegion2)
        Me.ugInv.DisplayLayout.ColScrollRegions.Add(ColScrollRegion3)
        Me.ugInv.DisplayLayout.ColScrollRegions.Add(ColScrollRegion4)
        Me.ugInv.DisplayLayout.ColScrollRegions.Add(ColScrollRegion5)
        Me.ugInv.DisplayLayout.ColScrollRegions.Add(ColScrollRegion6)
        Me.ugInv.DisplayLayout.ColScrollRegions.Add(ColScrollRegion7)
        Me.ugInv.DisplayLayout.ColScrollRegions.Add(ColScrollRegion8)
        Appearance11.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance11.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance11.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance11.BorderColor = System.Drawing.SystemColors.Window
        Me.ugInv.DisplayLayout.GroupByBox.Appearance = Appearance11
        Appearance12.ForeColor = System.Drawing.SystemColors.GrayText
        Me.ugInv.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance12
        Me.ugInv.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance13.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance13.BackColor2 = System.Drawing.SystemColors.Control
        Appearance13.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance13.ForeColor = System.Drawing.SystemColors.GrayText
        Me.ugInv.DisplayLayout.GroupByBox.PromptAppearance = Appearance13
        Me.ugInv.DisplayLayout.MaxColScrollRegions = 1
        Me.ugInv.DisplayLayout.MaxRowScrollRegions = 1
        Appearance14.BackColor = System.Drawing.SystemColors.Window
        Appearance14.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ugInv.DisplayLayout.Override.ActiveCellAppearance = Appearance14
        Me.ugInv.DisplayLayout.Override.AllowColMoving = Infragistics.Win.UltraWinGrid.AllowColMoving.NotAllowed
        Me.ugInv.DisplayLayout.Override.AllowColSwapping = Infragistics.Win.UltraWinGrid.AllowColSwapping.NotAllowed
        Me.ugInv.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.ugInv.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance15.BackColor = System.Drawing.SystemColors.Window
        Me.ugInv.DisplayLayout.Override.CardAreaAppearance = Appearance15
        Appearance16.BorderColor = System.Drawing.Color.Silver
        Appearance16.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.ugInv.DisplayLayout.Override.CellAppearance = Appearance16
        Me.ugInv.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.ugInv.DisplayLayout.Override.CellPadding = 0
        Appearance17.BackColor = System.Drawing.SystemColors.Control
        Appearance17.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance17.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance17.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance17.BorderColor = System.Drawing.SystemColors.Window
        Me.ugInv.DisplayLayout.Override.GroupByRowAppearance = Appearance17
        Appearance18.TextHAlignAsString = "Left"
        Me.ugInv.DisplayLayout.Override.HeaderAppearance = Appearance18
        Me.ugInv.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance19.BackColor = System.Drawing.SystemColors.Window
        Appearance19.BorderColor = System.Drawing.Color.Silver
        Me.ugInv.DisplayLayout.Override.RowAppearance = Appearance19
        Me.ugInv.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Me.ugInv.DisplayLayout.Override.SelectTypeCell = Infragistics.Win.UltraWinGrid.SelectType.[Single]
        Me.ugInv.DisplayLayout.Override.SelectTypeCol = Infragistics.Win.UltraWinGrid.SelectType.None
        Me.ugInv.DisplayLayout.Override.SelectTypeRow = Infragistics.Win.UltraWinGrid.SelectType.None
        Me.ugInv.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.ugInv.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.ugInv.DisplayLayout.UseFixedHeaders = True
        Me.ugInv.Location = New System.Drawing.Point(593, 351)
        Me.ugInv.Name = "ugInv"
        Me.ugInv.Size = New System.Drawing.Size(143, 62)
        Me.ugInv.TabIndex = 115
        Me.ugInv.Visible = False
        '
        'udropProduct
        '
        Me.udropProduct.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Appearance20.BackColor = System.Drawing.SystemColors.Window
        Appearance20.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.udropProduct.DisplayLayout.Appearance = Appearance20
        Me.udropProduct.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.udropProduct.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance21.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance21.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance21.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance21.BorderColor = System.Drawing.SystemColors.Window
        Me.udropProduct.DisplayLayout.GroupByBox.Appearance = Appearance21
        Appearance22.ForeColor = System.Drawing.SystemColors.GrayText
        Me.udropProduct.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance22
        Me.udropProduct.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance23.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance23.BackColor2 = System.Drawing.SystemColors.Control
        Appearance23.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance23.ForeColor = System.Drawing.SystemColors.GrayText
        Me.udropProduct.DisplayLayout.GroupByBox.PromptAppearance = Appearance23
        Me.udropProduct.DisplayLayout.MaxColScrollRegions = 1
        Me.udropProduct.DisplayLayout.MaxRowScrollRegions = 1
        Appearance24.BackColor = System.Drawing.SystemColors.Window
        Appearance24.ForeColor = System.Drawing.SystemColors.ControlText
        Me.udropProduct.DisplayLayout.Override.ActiveCellAppearance = Appearance24
        Appearance25.BackColor = System.Drawing.SystemColors.Highlight
        Appearance25.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.udropProduct.DisplayLayout.Override.ActiveRowAppearance = Appearance25
        Me.udropProduct.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.udropProduct.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance26.BackColor = System.Drawing.SystemColors.Window
        Me.udropProduct.DisplayLayout.Override.CardAreaAppearance = Appearance26
        Appearance27.BorderColor = System.Drawing.Color.Silver
        Appearance27.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.udropProduct.DisplayLayout.Override.CellAppearance = Appearance27
        Me.udropProduct.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.udropProduct.DisplayLayout.Override.CellPadding = 0
        Appearance28.BackColor = System.Drawing.SystemColors.Control
        Appearance28.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance28.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance28.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance28.BorderColor = System.Drawing.SystemColors.Window
        Me.udropProduct.DisplayLayout.Override.GroupByRowAppearance = Appearance28
        Appearance29.TextHAlignAsString = "Left"
        Me.udropProduct.DisplayLayout.Override.HeaderAppearance = Appearance29
        Me.udropProduct.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.udropProduct.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance30.BackColor = System.Drawing.SystemColors.Window
        Appearance30.BorderColor = System.Drawing.Color.Silver
        Me.udropProduct.DisplayLayout.Override.RowAppearance = Appearance30
        Me.udropProduct.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance31.BackColor = System.Drawing.SystemColors.ControlLight
        Me.udropProduct.DisplayLayout.Override.TemplateAddRowAppearance = Appearance31
        Me.udropProduct.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.udropProduct.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.udropProduct.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.udropProduct.Location = New System.Drawing.Point(746, 351)
        Me.udropProduct.Name = "udropProduct"
        Me.udropProduct.Size = New System.Drawing.Size(143, 37)
        Me.udropProduct.TabIndex = 132
        Me.udropProduct.Text = "UltraDropDown1"
        Me.udropProduct.Visible = False
        '
        'cmdEntryMode
        '
        Me.cmdEntryMode.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdEntryMode.BackColor = System.Drawing.SystemColors.Control
        Me.cmdEntryMode.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdEntryMode.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdEntryMode.Location = New System.Drawing.Point(736, 419)
        Me.cmdEntryMode.Name = "cmdEntryMode"
        Me.cmdEntryMode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdEntryMode.Size = New System.Drawing.Size(104, 23)
        Me.cmdEntryMode.TabIndex = 2
        Me.cmdEntryMode.Text = "Use Grid Entry"
        Me.cmdEntryMode.UseVisualStyleBackColor = True
        Me.cmdEntryMode.Visible = False
        '
        'tmrA
        '
        Me.tmrA.Interval = 1000
        '
        'lblVendorID
        '
        Me.lblVendorID.BackColor = System.Drawing.SystemColors.Control
        Me.lblVendorID.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblVendorID.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVendorID.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblVendorID.Location = New System.Drawing.Point(355, 12)
        Me.lblVendorID.Name = "lblVendorID"
        Me.lblVendorID.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblVendorID.Size = New System.Drawing.Size(82, 17)
        Me.lblVendorID.TabIndex = 134
        Me.lblVendorID.Text = "Vendor ID"
        Me.lblVendorID.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblVendorID.Visible = False
        '
        'txtVendorID
        '
        Me.txtVendorID.AcceptsReturn = True
        Me.txtVendorID.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtVendorID.BackColor = System.Drawing.Color.White
        Me.txtVendorID.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtVendorID.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVendorID.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtVendorID.Location = New System.Drawing.Point(443, 9)
        Me.txtVendorID.MaxLength = 0
        Me.txtVendorID.Name = "txtVendorID"
        Me.txtVendorID.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtVendorID.Size = New System.Drawing.Size(69, 20)
        Me.txtVendorID.TabIndex = 135
        Me.txtVendorID.Visible = False
        '
        'cmdToContactSearch
        '
        Me.cmdToContactSearch.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdToContactSearch.AutoSize = True
        Me.cmdToContactSearch.Location = New System.Drawing.Point(518, 7)
        Me.cmdToContactSearch.Name = "cmdToContactSearch"
        Me.cmdToContactSearch.Size = New System.Drawing.Size(55, 23)
        Me.cmdToContactSearch.TabIndex = 136
        Me.cmdToContactSearch.Text = "Vendor"
        Me.cmdToContactSearch.UseVisualStyleBackColor = True
        Me.cmdToContactSearch.Visible = False
        '
        'udropProdDescr
        '
        Me.udropProdDescr.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Appearance32.BackColor = System.Drawing.SystemColors.Window
        Appearance32.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.udropProdDescr.DisplayLayout.Appearance = Appearance32
        Me.udropProdDescr.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.udropProdDescr.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance33.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance33.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance33.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance33.BorderColor = System.Drawing.SystemColors.Window
        Me.udropProdDescr.DisplayLayout.GroupByBox.Appearance = Appearance33
        Appearance34.ForeColor = System.Drawing.SystemColors.GrayText
        Me.udropProdDescr.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance34
        Me.udropProdDescr.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance36.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance36.BackColor2 = System.Drawing.SystemColors.Control
        Appearance36.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance36.ForeColor = System.Drawing.SystemColors.GrayText
        Me.udropProdDescr.DisplayLayout.GroupByBox.PromptAppearance = Appearance36
        Me.udropProdDescr.DisplayLayout.MaxColScrollRegions = 1
        Me.udropProdDescr.DisplayLayout.MaxRowScrollRegions = 1
        Appearance37.BackColor = System.Drawing.SystemColors.Window
        Appearance37.ForeColor = System.Drawing.SystemColors.ControlText
        Me.udropProdDescr.DisplayLayout.Override.ActiveCellAppearance = Appearance37
        Appearance38.BackColor = System.Drawing.SystemColors.Highlight
        Appearance38.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.udropProdDescr.DisplayLayout.Override.ActiveRowAppearance = Appearance38
        Me.udropProdDescr.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.udropProdDescr.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance39.BackColor = System.Drawing.SystemColors.Window
        Me.udropProdDescr.DisplayLayout.Override.CardAreaAppearance = Appearance39
        Appearance40.BorderColor = System.Drawing.Color.Silver
        Appearance40.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.udropProdDescr.DisplayLayout.Override.CellAppearance = Appearance40
        Me.udropProdDescr.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.udropProdDescr.DisplayLayout.Override.CellPadding = 0
        Appearance41.BackColor = System.Drawing.SystemColors.Control
        Appearance41.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance41.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance41.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance41.BorderColor = System.Drawing.SystemColors.Window
        Me.udropProdDescr.DisplayLayout.Override.GroupByRowAppearance = Appearance41
        Appearance42.TextHAlignAsString = "Left"
        Me.udropProdDescr.DisplayLayout.Override.HeaderAppearance = Appearance42
        Me.udropProdDescr.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.udropProdDescr.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance43.BackColor = System.Drawing.SystemColors.Window
        Appearance43.BorderColor = System.Drawing.Color.Silver
        Me.udropProdDescr.DisplayLayout.Override.RowAppearance = Appearance43
        Me.udropProdDescr.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance44.BackColor = System.Drawing.SystemColors.ControlLight
        Me.udropProdDescr.DisplayLayout.Override.TemplateAddRowAppearance = Appearance44
        Me.udropProdDescr.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.udropProdDescr.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.udropProdDescr.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.udropProdDescr.Location = New System.Drawing.Point(746, 376)
        Me.udropProdDescr.Name = "udropProdDescr"
        Me.udropProdDescr.Size = New System.Drawing.Size(143, 37)
        Me.udropProdDescr.TabIndex = 137
        Me.udropProdDescr.Text = "UltraDropDown1"
        Me.udropProdDescr.Visible = False
        '
        'frmWordSearch
        '
        Me.frmWordSearch.Controls.Add(Me.optWSNone)
        Me.frmWordSearch.Controls.Add(Me.optWSAllWords)
        Me.frmWordSearch.Controls.Add(Me.optWSContains)
        Me.frmWordSearch.Location = New System.Drawing.Point(199, 0)
        Me.frmWordSearch.Name = "frmWordSearch"
        Me.frmWordSearch.Size = New System.Drawing.Size(244, 36)
        Me.frmWordSearch.TabIndex = 165
        Me.frmWordSearch.TabStop = False
        Me.frmWordSearch.Text = "Search Options"
        Me.frmWordSearch.Visible = False
        '
        'ContactCategoriesAddForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(936, 454)
        Me.Controls.Add(Me.frmWordSearch)
        Me.Controls.Add(Me.udropProdDescr)
        Me.Controls.Add(Me.cmdToContactSearch)
        Me.Controls.Add(Me.txtVendorID)
        Me.Controls.Add(Me.lblVendorID)
        Me.Controls.Add(Me.cmdEntryMode)
        Me.Controls.Add(Me.udropProduct)
        Me.Controls.Add(Me.ugInv)
        Me.Controls.Add(Me.cmdAllSelect)
        Me.Controls.Add(Me.cmdExit)
        Me.Controls.Add(Me.utrPick)
        Me.Controls.Add(Me.lblPick)
        Me.Controls.Add(Me.cmdAllUnselect)
        Me.Controls.Add(Me.picView)
        Me.Controls.Add(Me.cmdProcess)
        Me.Controls.Add(Me.frmContactGroupsSearch)
        Me.Controls.Add(Me.frmOutputOptions)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HelpButton = True
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(4, 24)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ContactCategoriesAddForm"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Rapid Add for Groups"
        CType(Me.picView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.frmOutputOptions.ResumeLayout(False)
        Me.frmContactGroupsSearch.ResumeLayout(False)
        Me.frmContactGroupsSearch.PerformLayout()
        CType(Me.utrPick, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ugInv, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.udropProduct, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.udropProdDescr, System.ComponentModel.ISupportInitialize).EndInit()
        Me.frmWordSearch.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

#End Region
End Class
