Partial Class Transaction
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Transaction))
    Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance10 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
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
    Dim Appearance35 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance36 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance37 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance38 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance39 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance40 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance41 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance42 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance43 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance44 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance45 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance46 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance47 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance48 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance49 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance50 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance51 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance52 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance53 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance54 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance55 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance56 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance57 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance58 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance59 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance60 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance61 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance62 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance63 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance64 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance65 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance66 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance67 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance68 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance69 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance70 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance71 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance72 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance73 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance74 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance75 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance76 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance77 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance78 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance79 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim ColScrollRegion1 As Infragistics.Win.UltraWinGrid.ColScrollRegion = New Infragistics.Win.UltraWinGrid.ColScrollRegion(0)
    Dim ColScrollRegion2 As Infragistics.Win.UltraWinGrid.ColScrollRegion = New Infragistics.Win.UltraWinGrid.ColScrollRegion(0)
    Dim ColScrollRegion3 As Infragistics.Win.UltraWinGrid.ColScrollRegion = New Infragistics.Win.UltraWinGrid.ColScrollRegion(0)
    Dim ColScrollRegion4 As Infragistics.Win.UltraWinGrid.ColScrollRegion = New Infragistics.Win.UltraWinGrid.ColScrollRegion(0)
    Dim ColScrollRegion5 As Infragistics.Win.UltraWinGrid.ColScrollRegion = New Infragistics.Win.UltraWinGrid.ColScrollRegion(0)
    Dim ColScrollRegion6 As Infragistics.Win.UltraWinGrid.ColScrollRegion = New Infragistics.Win.UltraWinGrid.ColScrollRegion(726)
    Dim ColScrollRegion7 As Infragistics.Win.UltraWinGrid.ColScrollRegion = New Infragistics.Win.UltraWinGrid.ColScrollRegion(364)
    Dim Appearance80 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance81 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance82 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance83 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance84 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance85 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance86 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance87 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance88 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance89 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance90 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance91 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance92 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance93 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance94 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance95 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance96 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance97 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance98 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance99 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance100 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim RowScrollRegion1 As Infragistics.Win.UltraWinGrid.RowScrollRegion = New Infragistics.Win.UltraWinGrid.RowScrollRegion(0)
    Dim RowScrollRegion2 As Infragistics.Win.UltraWinGrid.RowScrollRegion = New Infragistics.Win.UltraWinGrid.RowScrollRegion(-13)
    Dim Appearance101 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance102 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance103 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance104 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance105 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance106 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance107 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance108 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance109 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance110 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance111 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance112 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim RowScrollRegion3 As Infragistics.Win.UltraWinGrid.RowScrollRegion = New Infragistics.Win.UltraWinGrid.RowScrollRegion(0)
    Dim RowScrollRegion4 As Infragistics.Win.UltraWinGrid.RowScrollRegion = New Infragistics.Win.UltraWinGrid.RowScrollRegion(0)
    Dim RowScrollRegion5 As Infragistics.Win.UltraWinGrid.RowScrollRegion = New Infragistics.Win.UltraWinGrid.RowScrollRegion(-20)
    Me.pnlEntry = New System.Windows.Forms.Panel()
    Me.spltA = New System.Windows.Forms.SplitContainer()
    Me.frmHeader = New System.Windows.Forms.GroupBox()
    Me.Button8 = New System.Windows.Forms.Button()
    Me.Button9 = New System.Windows.Forms.Button()
    Me.Button10 = New System.Windows.Forms.Button()
    Me.Button3 = New System.Windows.Forms.Button()
    Me.Button6 = New System.Windows.Forms.Button()
    Me.Button7 = New System.Windows.Forms.Button()
    Me.Button1 = New System.Windows.Forms.Button()
    Me.Button2 = New System.Windows.Forms.Button()
    Me.Button5 = New System.Windows.Forms.Button()
    Me.txtDfltDiscount = New System.Windows.Forms.TextBox()
    Me.Label16 = New System.Windows.Forms.Label()
    Me.txtDfltTaxRate = New System.Windows.Forms.TextBox()
    Me.Label15 = New System.Windows.Forms.Label()
    Me.cboClass = New Infragistics.Win.UltraWinGrid.UltraCombo()
    Me.Label14 = New System.Windows.Forms.Label()
    Me.cboProject = New Infragistics.Win.UltraWinGrid.UltraCombo()
    Me.Label13 = New System.Windows.Forms.Label()
    Me.TextBox5 = New System.Windows.Forms.TextBox()
    Me.Label3 = New System.Windows.Forms.Label()
    Me.TextBox4 = New System.Windows.Forms.TextBox()
    Me.Label12 = New System.Windows.Forms.Label()
    Me.TextBox3 = New System.Windows.Forms.TextBox()
    Me.Label6 = New System.Windows.Forms.Label()
    Me.lblContactInfo = New System.Windows.Forms.Label()
    Me.CtlDateBox1 = New VALROTIA_Controls.ctlDateBox()
    Me.Label11 = New System.Windows.Forms.Label()
    Me.dtmDate = New VALROTIA_Controls.ctlDateBox()
    Me.TextBox2 = New System.Windows.Forms.TextBox()
    Me.Label10 = New System.Windows.Forms.Label()
    Me.TextBox1 = New System.Windows.Forms.TextBox()
    Me.lblTransID = New System.Windows.Forms.Label()
    Me.cboSalesRep = New Infragistics.Win.UltraWinGrid.UltraCombo()
    Me.Label9 = New System.Windows.Forms.Label()
    Me.cboAssocShipTo = New Infragistics.Win.UltraWinGrid.UltraCombo()
    Me.Label1 = New System.Windows.Forms.Label()
    Me.Label8 = New System.Windows.Forms.Label()
    Me.cboAssocBillTo = New Infragistics.Win.UltraWinGrid.UltraCombo()
    Me.Label7 = New System.Windows.Forms.Label()
    Me.Label5 = New System.Windows.Forms.Label()
    Me.Label4 = New System.Windows.Forms.Label()
    Me.cmdContactEdit = New System.Windows.Forms.Button()
    Me.cmdContactAdd = New System.Windows.Forms.Button()
    Me.txtAddressShipTo = New System.Windows.Forms.TextBox()
    Me.txtAddressBillTo = New System.Windows.Forms.TextBox()
    Me.txtCheckNo = New System.Windows.Forms.TextBox()
    Me.Label2 = New System.Windows.Forms.Label()
    Me.cboTerm = New Infragistics.Win.UltraWinGrid.UltraCombo()
    Me.lblTransTerm = New System.Windows.Forms.Label()
    Me.txtContactID = New System.Windows.Forms.TextBox()
    Me.cmdContactFindDonor = New System.Windows.Forms.Button()
    Me.lblOnlyContact = New System.Windows.Forms.Label()
    Me.frmDetails = New System.Windows.Forms.GroupBox()
    Me.Button4 = New System.Windows.Forms.Button()
    Me.ugInv = New Infragistics.Win.UltraWinGrid.UltraGrid()
    Me.udropProduct = New Infragistics.Win.UltraWinGrid.UltraDropDown()
    Me.udropClass = New Infragistics.Win.UltraWinGrid.UltraDropDown()
    Me.pnlEntry.SuspendLayout()
    Me.spltA.Panel1.SuspendLayout()
    Me.spltA.Panel2.SuspendLayout()
    Me.spltA.SuspendLayout()
    Me.frmHeader.SuspendLayout()
    CType(Me.cboClass, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.cboProject, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.cboSalesRep, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.cboAssocShipTo, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.cboAssocBillTo, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.cboTerm, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.frmDetails.SuspendLayout()
    CType(Me.ugInv, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.udropProduct, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.udropClass, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'pnlEntry
    '
    Me.pnlEntry.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                Or System.Windows.Forms.AnchorStyles.Left) _
                Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.pnlEntry.Controls.Add(Me.spltA)
    Me.pnlEntry.Location = New System.Drawing.Point(12, 12)
    Me.pnlEntry.Name = "pnlEntry"
    Me.pnlEntry.Size = New System.Drawing.Size(1168, 491)
    Me.pnlEntry.TabIndex = 0
    '
    'spltA
    '
    Me.spltA.BackColor = System.Drawing.SystemColors.Control
    Me.spltA.Dock = System.Windows.Forms.DockStyle.Fill
    Me.spltA.Location = New System.Drawing.Point(0, 0)
    Me.spltA.Name = "spltA"
    Me.spltA.Orientation = System.Windows.Forms.Orientation.Horizontal
    '
    'spltA.Panel1
    '
    Me.spltA.Panel1.Controls.Add(Me.frmHeader)
    '
    'spltA.Panel2
    '
    Me.spltA.Panel2.BackColor = System.Drawing.SystemColors.Control
    Me.spltA.Panel2.Controls.Add(Me.frmDetails)
    Me.spltA.Size = New System.Drawing.Size(1168, 491)
    Me.spltA.SplitterDistance = 266
    Me.spltA.TabIndex = 2
    '
    'frmHeader
    '
    Me.frmHeader.Controls.Add(Me.Button8)
    Me.frmHeader.Controls.Add(Me.Button9)
    Me.frmHeader.Controls.Add(Me.Button10)
    Me.frmHeader.Controls.Add(Me.Button3)
    Me.frmHeader.Controls.Add(Me.Button6)
    Me.frmHeader.Controls.Add(Me.Button7)
    Me.frmHeader.Controls.Add(Me.Button1)
    Me.frmHeader.Controls.Add(Me.Button2)
    Me.frmHeader.Controls.Add(Me.Button5)
    Me.frmHeader.Controls.Add(Me.txtDfltDiscount)
    Me.frmHeader.Controls.Add(Me.Label16)
    Me.frmHeader.Controls.Add(Me.txtDfltTaxRate)
    Me.frmHeader.Controls.Add(Me.Label15)
    Me.frmHeader.Controls.Add(Me.cboClass)
    Me.frmHeader.Controls.Add(Me.Label14)
    Me.frmHeader.Controls.Add(Me.cboProject)
    Me.frmHeader.Controls.Add(Me.Label13)
    Me.frmHeader.Controls.Add(Me.TextBox5)
    Me.frmHeader.Controls.Add(Me.Label3)
    Me.frmHeader.Controls.Add(Me.TextBox4)
    Me.frmHeader.Controls.Add(Me.Label12)
    Me.frmHeader.Controls.Add(Me.TextBox3)
    Me.frmHeader.Controls.Add(Me.Label6)
    Me.frmHeader.Controls.Add(Me.lblContactInfo)
    Me.frmHeader.Controls.Add(Me.CtlDateBox1)
    Me.frmHeader.Controls.Add(Me.Label11)
    Me.frmHeader.Controls.Add(Me.dtmDate)
    Me.frmHeader.Controls.Add(Me.TextBox2)
    Me.frmHeader.Controls.Add(Me.Label10)
    Me.frmHeader.Controls.Add(Me.TextBox1)
    Me.frmHeader.Controls.Add(Me.lblTransID)
    Me.frmHeader.Controls.Add(Me.cboSalesRep)
    Me.frmHeader.Controls.Add(Me.Label9)
    Me.frmHeader.Controls.Add(Me.cboAssocShipTo)
    Me.frmHeader.Controls.Add(Me.Label1)
    Me.frmHeader.Controls.Add(Me.Label8)
    Me.frmHeader.Controls.Add(Me.cboAssocBillTo)
    Me.frmHeader.Controls.Add(Me.Label7)
    Me.frmHeader.Controls.Add(Me.Label5)
    Me.frmHeader.Controls.Add(Me.Label4)
    Me.frmHeader.Controls.Add(Me.cmdContactEdit)
    Me.frmHeader.Controls.Add(Me.cmdContactAdd)
    Me.frmHeader.Controls.Add(Me.txtAddressShipTo)
    Me.frmHeader.Controls.Add(Me.txtAddressBillTo)
    Me.frmHeader.Controls.Add(Me.txtCheckNo)
    Me.frmHeader.Controls.Add(Me.Label2)
    Me.frmHeader.Controls.Add(Me.cboTerm)
    Me.frmHeader.Controls.Add(Me.lblTransTerm)
    Me.frmHeader.Controls.Add(Me.txtContactID)
    Me.frmHeader.Controls.Add(Me.cmdContactFindDonor)
    Me.frmHeader.Controls.Add(Me.lblOnlyContact)
    Me.frmHeader.Location = New System.Drawing.Point(105, 0)
    Me.frmHeader.Name = "frmHeader"
    Me.frmHeader.Size = New System.Drawing.Size(799, 248)
    Me.frmHeader.TabIndex = 1
    Me.frmHeader.TabStop = False
    '
    'Button8
    '
    Me.Button8.Image = CType(resources.GetObject("Button8.Image"), System.Drawing.Image)
    Me.Button8.Location = New System.Drawing.Point(350, 194)
    Me.Button8.Name = "Button8"
    Me.Button8.Size = New System.Drawing.Size(27, 22)
    Me.Button8.TabIndex = 199
    Me.Button8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'Button9
    '
    Me.Button9.Image = CType(resources.GetObject("Button9.Image"), System.Drawing.Image)
    Me.Button9.Location = New System.Drawing.Point(380, 194)
    Me.Button9.Name = "Button9"
    Me.Button9.Size = New System.Drawing.Size(27, 22)
    Me.Button9.TabIndex = 200
    Me.Button9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'Button10
    '
    Me.Button10.Image = CType(resources.GetObject("Button10.Image"), System.Drawing.Image)
    Me.Button10.Location = New System.Drawing.Point(319, 194)
    Me.Button10.Name = "Button10"
    Me.Button10.Size = New System.Drawing.Size(27, 22)
    Me.Button10.TabIndex = 198
    Me.Button10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'Button3
    '
    Me.Button3.Image = CType(resources.GetObject("Button3.Image"), System.Drawing.Image)
    Me.Button3.Location = New System.Drawing.Point(722, 109)
    Me.Button3.Name = "Button3"
    Me.Button3.Size = New System.Drawing.Size(27, 22)
    Me.Button3.TabIndex = 196
    Me.Button3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'Button6
    '
    Me.Button6.Image = CType(resources.GetObject("Button6.Image"), System.Drawing.Image)
    Me.Button6.Location = New System.Drawing.Point(752, 109)
    Me.Button6.Name = "Button6"
    Me.Button6.Size = New System.Drawing.Size(27, 22)
    Me.Button6.TabIndex = 197
    Me.Button6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'Button7
    '
    Me.Button7.Image = CType(resources.GetObject("Button7.Image"), System.Drawing.Image)
    Me.Button7.Location = New System.Drawing.Point(691, 109)
    Me.Button7.Name = "Button7"
    Me.Button7.Size = New System.Drawing.Size(27, 22)
    Me.Button7.TabIndex = 195
    Me.Button7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'Button1
    '
    Me.Button1.Image = CType(resources.GetObject("Button1.Image"), System.Drawing.Image)
    Me.Button1.Location = New System.Drawing.Point(328, 109)
    Me.Button1.Name = "Button1"
    Me.Button1.Size = New System.Drawing.Size(27, 22)
    Me.Button1.TabIndex = 193
    Me.Button1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'Button2
    '
    Me.Button2.Image = CType(resources.GetObject("Button2.Image"), System.Drawing.Image)
    Me.Button2.Location = New System.Drawing.Point(358, 109)
    Me.Button2.Name = "Button2"
    Me.Button2.Size = New System.Drawing.Size(27, 22)
    Me.Button2.TabIndex = 194
    Me.Button2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'Button5
    '
    Me.Button5.Image = CType(resources.GetObject("Button5.Image"), System.Drawing.Image)
    Me.Button5.Location = New System.Drawing.Point(297, 109)
    Me.Button5.Name = "Button5"
    Me.Button5.Size = New System.Drawing.Size(27, 22)
    Me.Button5.TabIndex = 192
    Me.Button5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'txtDfltDiscount
    '
    Me.txtDfltDiscount.AcceptsReturn = True
    Me.txtDfltDiscount.BackColor = System.Drawing.SystemColors.Window
    Me.txtDfltDiscount.Cursor = System.Windows.Forms.Cursors.IBeam
    Me.txtDfltDiscount.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.txtDfltDiscount.ForeColor = System.Drawing.Color.Black
    Me.txtDfltDiscount.Location = New System.Drawing.Point(666, 173)
    Me.txtDfltDiscount.MaxLength = 0
    Me.txtDfltDiscount.Name = "txtDfltDiscount"
    Me.txtDfltDiscount.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.txtDfltDiscount.Size = New System.Drawing.Size(52, 20)
    Me.txtDfltDiscount.TabIndex = 190
    '
    'Label16
    '
    Me.Label16.BackColor = System.Drawing.SystemColors.Control
    Me.Label16.Cursor = System.Windows.Forms.Cursors.Default
    Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label16.ForeColor = System.Drawing.SystemColors.ControlText
    Me.Label16.Location = New System.Drawing.Point(572, 176)
    Me.Label16.Name = "Label16"
    Me.Label16.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.Label16.Size = New System.Drawing.Size(88, 17)
    Me.Label16.TabIndex = 191
    Me.Label16.Text = "Dflt Discount %"
    Me.Label16.TextAlign = System.Drawing.ContentAlignment.TopRight
    '
    'txtDfltTaxRate
    '
    Me.txtDfltTaxRate.AcceptsReturn = True
    Me.txtDfltTaxRate.BackColor = System.Drawing.SystemColors.Window
    Me.txtDfltTaxRate.Cursor = System.Windows.Forms.Cursors.IBeam
    Me.txtDfltTaxRate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.txtDfltTaxRate.ForeColor = System.Drawing.Color.Black
    Me.txtDfltTaxRate.Location = New System.Drawing.Point(666, 151)
    Me.txtDfltTaxRate.MaxLength = 0
    Me.txtDfltTaxRate.Name = "txtDfltTaxRate"
    Me.txtDfltTaxRate.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.txtDfltTaxRate.Size = New System.Drawing.Size(52, 20)
    Me.txtDfltTaxRate.TabIndex = 188
    '
    'Label15
    '
    Me.Label15.BackColor = System.Drawing.SystemColors.Control
    Me.Label15.Cursor = System.Windows.Forms.Cursors.Default
    Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label15.ForeColor = System.Drawing.SystemColors.ControlText
    Me.Label15.Location = New System.Drawing.Point(586, 154)
    Me.Label15.Name = "Label15"
    Me.Label15.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.Label15.Size = New System.Drawing.Size(74, 17)
    Me.Label15.TabIndex = 189
    Me.Label15.Text = "Default Tax %"
    Me.Label15.TextAlign = System.Drawing.ContentAlignment.TopRight
    '
    'cboClass
    '
    Appearance1.BackColor = System.Drawing.SystemColors.ControlLightLight
    Me.cboClass.Appearance = Appearance1
    Me.cboClass.CheckedListSettings.CheckStateMember = ""
    Appearance2.BackColor = System.Drawing.SystemColors.Window
    Appearance2.BorderColor = System.Drawing.SystemColors.InactiveCaption
    Me.cboClass.DisplayLayout.Appearance = Appearance2
    Me.cboClass.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
    Me.cboClass.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
    Appearance3.BackColor = System.Drawing.SystemColors.ActiveBorder
    Appearance3.BackColor2 = System.Drawing.SystemColors.ControlDark
    Appearance3.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
    Appearance3.BorderColor = System.Drawing.SystemColors.Window
    Me.cboClass.DisplayLayout.GroupByBox.Appearance = Appearance3
    Appearance4.ForeColor = System.Drawing.SystemColors.GrayText
    Me.cboClass.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance4
    Me.cboClass.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
    Appearance5.BackColor = System.Drawing.SystemColors.ControlLightLight
    Appearance5.BackColor2 = System.Drawing.SystemColors.Control
    Appearance5.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
    Appearance5.ForeColor = System.Drawing.SystemColors.GrayText
    Me.cboClass.DisplayLayout.GroupByBox.PromptAppearance = Appearance5
    Me.cboClass.DisplayLayout.MaxColScrollRegions = 1
    Me.cboClass.DisplayLayout.MaxRowScrollRegions = 1
    Appearance6.BackColor = System.Drawing.SystemColors.Window
    Appearance6.ForeColor = System.Drawing.SystemColors.ControlText
    Me.cboClass.DisplayLayout.Override.ActiveCellAppearance = Appearance6
    Appearance7.BackColor = System.Drawing.SystemColors.Highlight
    Appearance7.ForeColor = System.Drawing.SystemColors.HighlightText
    Me.cboClass.DisplayLayout.Override.ActiveRowAppearance = Appearance7
    Me.cboClass.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
    Me.cboClass.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
    Appearance8.BackColor = System.Drawing.SystemColors.Window
    Me.cboClass.DisplayLayout.Override.CardAreaAppearance = Appearance8
    Appearance9.BorderColor = System.Drawing.Color.Silver
    Appearance9.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
    Me.cboClass.DisplayLayout.Override.CellAppearance = Appearance9
    Me.cboClass.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
    Me.cboClass.DisplayLayout.Override.CellPadding = 0
    Appearance10.BackColor = System.Drawing.SystemColors.Control
    Appearance10.BackColor2 = System.Drawing.SystemColors.ControlDark
    Appearance10.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
    Appearance10.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
    Appearance10.BorderColor = System.Drawing.SystemColors.Window
    Me.cboClass.DisplayLayout.Override.GroupByRowAppearance = Appearance10
    Appearance11.TextHAlignAsString = "Left"
    Me.cboClass.DisplayLayout.Override.HeaderAppearance = Appearance11
    Me.cboClass.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
    Me.cboClass.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
    Appearance12.BackColor = System.Drawing.SystemColors.Window
    Appearance12.BorderColor = System.Drawing.Color.Silver
    Me.cboClass.DisplayLayout.Override.RowAppearance = Appearance12
    Me.cboClass.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
    Appearance13.BackColor = System.Drawing.SystemColors.ControlLight
    Me.cboClass.DisplayLayout.Override.TemplateAddRowAppearance = Appearance13
    Me.cboClass.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
    Me.cboClass.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
    Me.cboClass.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
    Me.cboClass.DropDownStyle = Infragistics.Win.UltraWinGrid.UltraComboStyle.DropDownList
    Me.cboClass.LimitToList = True
    Me.cboClass.Location = New System.Drawing.Point(266, 217)
    Me.cboClass.Name = "cboClass"
    Me.cboClass.Size = New System.Drawing.Size(141, 22)
    Me.cboClass.TabIndex = 186
    '
    'Label14
    '
    Me.Label14.BackColor = System.Drawing.SystemColors.Control
    Me.Label14.Cursor = System.Windows.Forms.Cursors.Default
    Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label14.ForeColor = System.Drawing.SystemColors.ControlText
    Me.Label14.Location = New System.Drawing.Point(215, 220)
    Me.Label14.Name = "Label14"
    Me.Label14.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.Label14.Size = New System.Drawing.Size(45, 15)
    Me.Label14.TabIndex = 187
    Me.Label14.Text = "Class"
    Me.Label14.TextAlign = System.Drawing.ContentAlignment.TopRight
    '
    'cboProject
    '
    Appearance14.BackColor = System.Drawing.SystemColors.ControlLightLight
    Me.cboProject.Appearance = Appearance14
    Me.cboProject.CheckedListSettings.CheckStateMember = ""
    Appearance15.BackColor = System.Drawing.SystemColors.Window
    Appearance15.BorderColor = System.Drawing.SystemColors.InactiveCaption
    Me.cboProject.DisplayLayout.Appearance = Appearance15
    Me.cboProject.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
    Me.cboProject.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
    Appearance16.BackColor = System.Drawing.SystemColors.ActiveBorder
    Appearance16.BackColor2 = System.Drawing.SystemColors.ControlDark
    Appearance16.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
    Appearance16.BorderColor = System.Drawing.SystemColors.Window
    Me.cboProject.DisplayLayout.GroupByBox.Appearance = Appearance16
    Appearance17.ForeColor = System.Drawing.SystemColors.GrayText
    Me.cboProject.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance17
    Me.cboProject.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
    Appearance18.BackColor = System.Drawing.SystemColors.ControlLightLight
    Appearance18.BackColor2 = System.Drawing.SystemColors.Control
    Appearance18.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
    Appearance18.ForeColor = System.Drawing.SystemColors.GrayText
    Me.cboProject.DisplayLayout.GroupByBox.PromptAppearance = Appearance18
    Me.cboProject.DisplayLayout.MaxColScrollRegions = 1
    Me.cboProject.DisplayLayout.MaxRowScrollRegions = 1
    Appearance19.BackColor = System.Drawing.SystemColors.Window
    Appearance19.ForeColor = System.Drawing.SystemColors.ControlText
    Me.cboProject.DisplayLayout.Override.ActiveCellAppearance = Appearance19
    Appearance20.BackColor = System.Drawing.SystemColors.Highlight
    Appearance20.ForeColor = System.Drawing.SystemColors.HighlightText
    Me.cboProject.DisplayLayout.Override.ActiveRowAppearance = Appearance20
    Me.cboProject.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
    Me.cboProject.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
    Appearance21.BackColor = System.Drawing.SystemColors.Window
    Me.cboProject.DisplayLayout.Override.CardAreaAppearance = Appearance21
    Appearance22.BorderColor = System.Drawing.Color.Silver
    Appearance22.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
    Me.cboProject.DisplayLayout.Override.CellAppearance = Appearance22
    Me.cboProject.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
    Me.cboProject.DisplayLayout.Override.CellPadding = 0
    Appearance23.BackColor = System.Drawing.SystemColors.Control
    Appearance23.BackColor2 = System.Drawing.SystemColors.ControlDark
    Appearance23.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
    Appearance23.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
    Appearance23.BorderColor = System.Drawing.SystemColors.Window
    Me.cboProject.DisplayLayout.Override.GroupByRowAppearance = Appearance23
    Appearance24.TextHAlignAsString = "Left"
    Me.cboProject.DisplayLayout.Override.HeaderAppearance = Appearance24
    Me.cboProject.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
    Me.cboProject.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
    Appearance25.BackColor = System.Drawing.SystemColors.Window
    Appearance25.BorderColor = System.Drawing.Color.Silver
    Me.cboProject.DisplayLayout.Override.RowAppearance = Appearance25
    Me.cboProject.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
    Appearance26.BackColor = System.Drawing.SystemColors.ControlLight
    Me.cboProject.DisplayLayout.Override.TemplateAddRowAppearance = Appearance26
    Me.cboProject.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
    Me.cboProject.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
    Me.cboProject.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
    Me.cboProject.DropDownStyle = Infragistics.Win.UltraWinGrid.UltraComboStyle.DropDownList
    Me.cboProject.LimitToList = True
    Me.cboProject.Location = New System.Drawing.Point(84, 196)
    Me.cboProject.Name = "cboProject"
    Me.cboProject.Size = New System.Drawing.Size(229, 22)
    Me.cboProject.TabIndex = 184
    '
    'Label13
    '
    Me.Label13.BackColor = System.Drawing.SystemColors.Control
    Me.Label13.Cursor = System.Windows.Forms.Cursors.Default
    Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label13.ForeColor = System.Drawing.SystemColors.ControlText
    Me.Label13.Location = New System.Drawing.Point(22, 200)
    Me.Label13.Name = "Label13"
    Me.Label13.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.Label13.Size = New System.Drawing.Size(56, 15)
    Me.Label13.TabIndex = 185
    Me.Label13.Text = "Project"
    Me.Label13.TextAlign = System.Drawing.ContentAlignment.TopRight
    '
    'TextBox5
    '
    Me.TextBox5.AcceptsReturn = True
    Me.TextBox5.BackColor = System.Drawing.SystemColors.Window
    Me.TextBox5.Cursor = System.Windows.Forms.Cursors.IBeam
    Me.TextBox5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.TextBox5.ForeColor = System.Drawing.Color.Black
    Me.TextBox5.Location = New System.Drawing.Point(473, 220)
    Me.TextBox5.MaxLength = 0
    Me.TextBox5.Name = "TextBox5"
    Me.TextBox5.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.TextBox5.Size = New System.Drawing.Size(302, 20)
    Me.TextBox5.TabIndex = 182
    '
    'Label3
    '
    Me.Label3.BackColor = System.Drawing.SystemColors.Control
    Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
    Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
    Me.Label3.Location = New System.Drawing.Point(403, 223)
    Me.Label3.Name = "Label3"
    Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.Label3.Size = New System.Drawing.Size(64, 17)
    Me.Label3.TabIndex = 183
    Me.Label3.Text = "Remarks"
    Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
    '
    'TextBox4
    '
    Me.TextBox4.AcceptsReturn = True
    Me.TextBox4.BackColor = System.Drawing.SystemColors.Window
    Me.TextBox4.Cursor = System.Windows.Forms.Cursors.IBeam
    Me.TextBox4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.TextBox4.ForeColor = System.Drawing.Color.Black
    Me.TextBox4.Location = New System.Drawing.Point(666, 196)
    Me.TextBox4.MaxLength = 0
    Me.TextBox4.Name = "TextBox4"
    Me.TextBox4.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.TextBox4.Size = New System.Drawing.Size(109, 20)
    Me.TextBox4.TabIndex = 180
    '
    'Label12
    '
    Me.Label12.BackColor = System.Drawing.SystemColors.Control
    Me.Label12.Cursor = System.Windows.Forms.Cursors.Default
    Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label12.ForeColor = System.Drawing.SystemColors.ControlText
    Me.Label12.Location = New System.Drawing.Point(593, 199)
    Me.Label12.Name = "Label12"
    Me.Label12.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.Label12.Size = New System.Drawing.Size(67, 17)
    Me.Label12.TabIndex = 181
    Me.Label12.Text = "Tracking #"
    Me.Label12.TextAlign = System.Drawing.ContentAlignment.TopRight
    '
    'TextBox3
    '
    Me.TextBox3.AcceptsReturn = True
    Me.TextBox3.BackColor = System.Drawing.SystemColors.Window
    Me.TextBox3.Cursor = System.Windows.Forms.Cursors.IBeam
    Me.TextBox3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.TextBox3.ForeColor = System.Drawing.Color.Black
    Me.TextBox3.Location = New System.Drawing.Point(475, 199)
    Me.TextBox3.MaxLength = 0
    Me.TextBox3.Name = "TextBox3"
    Me.TextBox3.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.TextBox3.Size = New System.Drawing.Size(109, 20)
    Me.TextBox3.TabIndex = 178
    '
    'Label6
    '
    Me.Label6.BackColor = System.Drawing.SystemColors.Control
    Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
    Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
    Me.Label6.Location = New System.Drawing.Point(421, 202)
    Me.Label6.Name = "Label6"
    Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.Label6.Size = New System.Drawing.Size(48, 17)
    Me.Label6.TabIndex = 179
    Me.Label6.Text = "F.O.B."
    Me.Label6.TextAlign = System.Drawing.ContentAlignment.TopRight
    '
    'lblContactInfo
    '
    Me.lblContactInfo.BackColor = System.Drawing.SystemColors.Control
    Me.lblContactInfo.Cursor = System.Windows.Forms.Cursors.Default
    Me.lblContactInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblContactInfo.ForeColor = System.Drawing.SystemColors.ControlText
    Me.lblContactInfo.Location = New System.Drawing.Point(218, 8)
    Me.lblContactInfo.Name = "lblContactInfo"
    Me.lblContactInfo.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.lblContactInfo.Size = New System.Drawing.Size(483, 28)
    Me.lblContactInfo.TabIndex = 175
    Me.lblContactInfo.Text = "Contact ID"
    Me.lblContactInfo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'CtlDateBox1
    '
    Me.CtlDateBox1.HourFormat = VALROTIA_Controls.ctlDateBox.HourFormatType.Format24Hour
    Me.CtlDateBox1.Location = New System.Drawing.Point(473, 175)
    Me.CtlDateBox1.MinuteChange = 0
    Me.CtlDateBox1.MouseIcon = System.Windows.Forms.Cursors.IBeam
    Me.CtlDateBox1.Name = "CtlDateBox1"
    Me.CtlDateBox1.SelLength = 0
    Me.CtlDateBox1.SelStart = 0
    Me.CtlDateBox1.SelText = ""
    Me.CtlDateBox1.ShowCentury = True
    Me.CtlDateBox1.ShowDateDrop = True
    Me.CtlDateBox1.ShowSpinner = True
    Me.CtlDateBox1.ShowTime = False
    Me.CtlDateBox1.Size = New System.Drawing.Size(92, 20)
    Me.CtlDateBox1.TabIndex = 174
    Me.CtlDateBox1.ToolTip = ""
    Me.CtlDateBox1.UseAMPM = False
    Me.CtlDateBox1.Value = New Date(0)
    '
    'Label11
    '
    Me.Label11.BackColor = System.Drawing.SystemColors.Control
    Me.Label11.Cursor = System.Windows.Forms.Cursors.Default
    Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label11.ForeColor = System.Drawing.SystemColors.ControlText
    Me.Label11.Location = New System.Drawing.Point(417, 178)
    Me.Label11.Name = "Label11"
    Me.Label11.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.Label11.Size = New System.Drawing.Size(52, 17)
    Me.Label11.TabIndex = 173
    Me.Label11.Text = "Printed"
    Me.Label11.TextAlign = System.Drawing.ContentAlignment.TopRight
    '
    'dtmDate
    '
    Me.dtmDate.HourFormat = VALROTIA_Controls.ctlDateBox.HourFormatType.Format24Hour
    Me.dtmDate.Location = New System.Drawing.Point(473, 153)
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
    Me.dtmDate.TabIndex = 172
    Me.dtmDate.ToolTip = ""
    Me.dtmDate.UseAMPM = False
    Me.dtmDate.Value = New Date(0)
    '
    'TextBox2
    '
    Me.TextBox2.AcceptsReturn = True
    Me.TextBox2.BackColor = System.Drawing.SystemColors.Window
    Me.TextBox2.Cursor = System.Windows.Forms.Cursors.IBeam
    Me.TextBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.TextBox2.ForeColor = System.Drawing.Color.Black
    Me.TextBox2.Location = New System.Drawing.Point(266, 150)
    Me.TextBox2.MaxLength = 0
    Me.TextBox2.Name = "TextBox2"
    Me.TextBox2.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.TextBox2.Size = New System.Drawing.Size(141, 20)
    Me.TextBox2.TabIndex = 170
    '
    'Label10
    '
    Me.Label10.BackColor = System.Drawing.SystemColors.Control
    Me.Label10.Cursor = System.Windows.Forms.Cursors.Default
    Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
    Me.Label10.Location = New System.Drawing.Point(196, 153)
    Me.Label10.Name = "Label10"
    Me.Label10.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.Label10.Size = New System.Drawing.Size(64, 17)
    Me.Label10.TabIndex = 171
    Me.Label10.Text = "P.O. #"
    Me.Label10.TextAlign = System.Drawing.ContentAlignment.TopRight
    '
    'TextBox1
    '
    Me.TextBox1.AcceptsReturn = True
    Me.TextBox1.BackColor = System.Drawing.SystemColors.Window
    Me.TextBox1.Cursor = System.Windows.Forms.Cursors.IBeam
    Me.TextBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.TextBox1.ForeColor = System.Drawing.Color.Black
    Me.TextBox1.Location = New System.Drawing.Point(84, 149)
    Me.TextBox1.MaxLength = 0
    Me.TextBox1.Name = "TextBox1"
    Me.TextBox1.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.TextBox1.Size = New System.Drawing.Size(75, 20)
    Me.TextBox1.TabIndex = 168
    '
    'lblTransID
    '
    Me.lblTransID.BackColor = System.Drawing.SystemColors.Control
    Me.lblTransID.Cursor = System.Windows.Forms.Cursors.Default
    Me.lblTransID.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblTransID.ForeColor = System.Drawing.SystemColors.ControlText
    Me.lblTransID.Location = New System.Drawing.Point(1, 152)
    Me.lblTransID.Name = "lblTransID"
    Me.lblTransID.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.lblTransID.Size = New System.Drawing.Size(77, 17)
    Me.lblTransID.TabIndex = 169
    Me.lblTransID.Text = "Invoice #"
    Me.lblTransID.TextAlign = System.Drawing.ContentAlignment.TopRight
    '
    'cboSalesRep
    '
    Appearance27.BackColor = System.Drawing.SystemColors.ControlLightLight
    Me.cboSalesRep.Appearance = Appearance27
    Me.cboSalesRep.CheckedListSettings.CheckStateMember = ""
    Appearance28.BackColor = System.Drawing.SystemColors.Window
    Appearance28.BorderColor = System.Drawing.SystemColors.InactiveCaption
    Me.cboSalesRep.DisplayLayout.Appearance = Appearance28
    Me.cboSalesRep.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
    Me.cboSalesRep.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
    Appearance29.BackColor = System.Drawing.SystemColors.ActiveBorder
    Appearance29.BackColor2 = System.Drawing.SystemColors.ControlDark
    Appearance29.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
    Appearance29.BorderColor = System.Drawing.SystemColors.Window
    Me.cboSalesRep.DisplayLayout.GroupByBox.Appearance = Appearance29
    Appearance30.ForeColor = System.Drawing.SystemColors.GrayText
    Me.cboSalesRep.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance30
    Me.cboSalesRep.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
    Appearance31.BackColor = System.Drawing.SystemColors.ControlLightLight
    Appearance31.BackColor2 = System.Drawing.SystemColors.Control
    Appearance31.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
    Appearance31.ForeColor = System.Drawing.SystemColors.GrayText
    Me.cboSalesRep.DisplayLayout.GroupByBox.PromptAppearance = Appearance31
    Me.cboSalesRep.DisplayLayout.MaxColScrollRegions = 1
    Me.cboSalesRep.DisplayLayout.MaxRowScrollRegions = 1
    Appearance32.BackColor = System.Drawing.SystemColors.Window
    Appearance32.ForeColor = System.Drawing.SystemColors.ControlText
    Me.cboSalesRep.DisplayLayout.Override.ActiveCellAppearance = Appearance32
    Appearance33.BackColor = System.Drawing.SystemColors.Highlight
    Appearance33.ForeColor = System.Drawing.SystemColors.HighlightText
    Me.cboSalesRep.DisplayLayout.Override.ActiveRowAppearance = Appearance33
    Me.cboSalesRep.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
    Me.cboSalesRep.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
    Appearance34.BackColor = System.Drawing.SystemColors.Window
    Me.cboSalesRep.DisplayLayout.Override.CardAreaAppearance = Appearance34
    Appearance35.BorderColor = System.Drawing.Color.Silver
    Appearance35.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
    Me.cboSalesRep.DisplayLayout.Override.CellAppearance = Appearance35
    Me.cboSalesRep.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
    Me.cboSalesRep.DisplayLayout.Override.CellPadding = 0
    Appearance36.BackColor = System.Drawing.SystemColors.Control
    Appearance36.BackColor2 = System.Drawing.SystemColors.ControlDark
    Appearance36.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
    Appearance36.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
    Appearance36.BorderColor = System.Drawing.SystemColors.Window
    Me.cboSalesRep.DisplayLayout.Override.GroupByRowAppearance = Appearance36
    Appearance37.TextHAlignAsString = "Left"
    Me.cboSalesRep.DisplayLayout.Override.HeaderAppearance = Appearance37
    Me.cboSalesRep.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
    Me.cboSalesRep.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
    Appearance38.BackColor = System.Drawing.SystemColors.Window
    Appearance38.BorderColor = System.Drawing.Color.Silver
    Me.cboSalesRep.DisplayLayout.Override.RowAppearance = Appearance38
    Me.cboSalesRep.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
    Appearance39.BackColor = System.Drawing.SystemColors.ControlLight
    Me.cboSalesRep.DisplayLayout.Override.TemplateAddRowAppearance = Appearance39
    Me.cboSalesRep.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
    Me.cboSalesRep.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
    Me.cboSalesRep.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
    Me.cboSalesRep.DropDownStyle = Infragistics.Win.UltraWinGrid.UltraComboStyle.DropDownList
    Me.cboSalesRep.LimitToList = True
    Me.cboSalesRep.Location = New System.Drawing.Point(84, 218)
    Me.cboSalesRep.Name = "cboSalesRep"
    Me.cboSalesRep.Size = New System.Drawing.Size(122, 22)
    Me.cboSalesRep.TabIndex = 166
    '
    'Label9
    '
    Me.Label9.BackColor = System.Drawing.SystemColors.Control
    Me.Label9.Cursor = System.Windows.Forms.Cursors.Default
    Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
    Me.Label9.Location = New System.Drawing.Point(1, 221)
    Me.Label9.Name = "Label9"
    Me.Label9.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.Label9.Size = New System.Drawing.Size(77, 15)
    Me.Label9.TabIndex = 167
    Me.Label9.Text = "Sales Rep"
    Me.Label9.TextAlign = System.Drawing.ContentAlignment.TopRight
    '
    'cboAssocShipTo
    '
    Appearance40.BackColor = System.Drawing.SystemColors.ControlLightLight
    Me.cboAssocShipTo.Appearance = Appearance40
    Me.cboAssocShipTo.CheckedListSettings.CheckStateMember = ""
    Appearance41.BackColor = System.Drawing.SystemColors.Window
    Appearance41.BorderColor = System.Drawing.SystemColors.InactiveCaption
    Me.cboAssocShipTo.DisplayLayout.Appearance = Appearance41
    Me.cboAssocShipTo.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
    Me.cboAssocShipTo.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
    Appearance42.BackColor = System.Drawing.SystemColors.ActiveBorder
    Appearance42.BackColor2 = System.Drawing.SystemColors.ControlDark
    Appearance42.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
    Appearance42.BorderColor = System.Drawing.SystemColors.Window
    Me.cboAssocShipTo.DisplayLayout.GroupByBox.Appearance = Appearance42
    Appearance43.ForeColor = System.Drawing.SystemColors.GrayText
    Me.cboAssocShipTo.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance43
    Me.cboAssocShipTo.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
    Appearance44.BackColor = System.Drawing.SystemColors.ControlLightLight
    Appearance44.BackColor2 = System.Drawing.SystemColors.Control
    Appearance44.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
    Appearance44.ForeColor = System.Drawing.SystemColors.GrayText
    Me.cboAssocShipTo.DisplayLayout.GroupByBox.PromptAppearance = Appearance44
    Me.cboAssocShipTo.DisplayLayout.MaxColScrollRegions = 1
    Me.cboAssocShipTo.DisplayLayout.MaxRowScrollRegions = 1
    Appearance45.BackColor = System.Drawing.SystemColors.Window
    Appearance45.ForeColor = System.Drawing.SystemColors.ControlText
    Me.cboAssocShipTo.DisplayLayout.Override.ActiveCellAppearance = Appearance45
    Appearance46.BackColor = System.Drawing.SystemColors.Highlight
    Appearance46.ForeColor = System.Drawing.SystemColors.HighlightText
    Me.cboAssocShipTo.DisplayLayout.Override.ActiveRowAppearance = Appearance46
    Me.cboAssocShipTo.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
    Me.cboAssocShipTo.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
    Appearance47.BackColor = System.Drawing.SystemColors.Window
    Me.cboAssocShipTo.DisplayLayout.Override.CardAreaAppearance = Appearance47
    Appearance48.BorderColor = System.Drawing.Color.Silver
    Appearance48.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
    Me.cboAssocShipTo.DisplayLayout.Override.CellAppearance = Appearance48
    Me.cboAssocShipTo.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
    Me.cboAssocShipTo.DisplayLayout.Override.CellPadding = 0
    Appearance49.BackColor = System.Drawing.SystemColors.Control
    Appearance49.BackColor2 = System.Drawing.SystemColors.ControlDark
    Appearance49.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
    Appearance49.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
    Appearance49.BorderColor = System.Drawing.SystemColors.Window
    Me.cboAssocShipTo.DisplayLayout.Override.GroupByRowAppearance = Appearance49
    Appearance50.TextHAlignAsString = "Left"
    Me.cboAssocShipTo.DisplayLayout.Override.HeaderAppearance = Appearance50
    Me.cboAssocShipTo.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
    Me.cboAssocShipTo.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
    Appearance51.BackColor = System.Drawing.SystemColors.Window
    Appearance51.BorderColor = System.Drawing.Color.Silver
    Me.cboAssocShipTo.DisplayLayout.Override.RowAppearance = Appearance51
    Me.cboAssocShipTo.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
    Appearance52.BackColor = System.Drawing.SystemColors.ControlLight
    Me.cboAssocShipTo.DisplayLayout.Override.TemplateAddRowAppearance = Appearance52
    Me.cboAssocShipTo.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
    Me.cboAssocShipTo.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
    Me.cboAssocShipTo.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
    Me.cboAssocShipTo.DropDownStyle = Infragistics.Win.UltraWinGrid.UltraComboStyle.DropDownList
    Me.cboAssocShipTo.LimitToList = True
    Me.cboAssocShipTo.Location = New System.Drawing.Point(495, 109)
    Me.cboAssocShipTo.Name = "cboAssocShipTo"
    Me.cboAssocShipTo.Size = New System.Drawing.Size(190, 22)
    Me.cboAssocShipTo.TabIndex = 164
    '
    'Label1
    '
    Me.Label1.BackColor = System.Drawing.SystemColors.Control
    Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
    Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
    Me.Label1.Location = New System.Drawing.Point(395, 114)
    Me.Label1.Name = "Label1"
    Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.Label1.Size = New System.Drawing.Size(96, 17)
    Me.Label1.TabIndex = 165
    Me.Label1.Text = "Ship To Associate"
    Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
    '
    'Label8
    '
    Me.Label8.BackColor = System.Drawing.SystemColors.Control
    Me.Label8.Cursor = System.Windows.Forms.Cursors.Default
    Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
    Me.Label8.Location = New System.Drawing.Point(395, 40)
    Me.Label8.Name = "Label8"
    Me.Label8.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.Label8.Size = New System.Drawing.Size(59, 17)
    Me.Label8.TabIndex = 163
    Me.Label8.Text = "Ship To"
    Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
    '
    'cboAssocBillTo
    '
    Appearance53.BackColor = System.Drawing.SystemColors.ControlLightLight
    Me.cboAssocBillTo.Appearance = Appearance53
    Me.cboAssocBillTo.CheckedListSettings.CheckStateMember = ""
    Appearance54.BackColor = System.Drawing.SystemColors.Window
    Appearance54.BorderColor = System.Drawing.SystemColors.InactiveCaption
    Me.cboAssocBillTo.DisplayLayout.Appearance = Appearance54
    Me.cboAssocBillTo.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
    Me.cboAssocBillTo.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
    Appearance55.BackColor = System.Drawing.SystemColors.ActiveBorder
    Appearance55.BackColor2 = System.Drawing.SystemColors.ControlDark
    Appearance55.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
    Appearance55.BorderColor = System.Drawing.SystemColors.Window
    Me.cboAssocBillTo.DisplayLayout.GroupByBox.Appearance = Appearance55
    Appearance56.ForeColor = System.Drawing.SystemColors.GrayText
    Me.cboAssocBillTo.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance56
    Me.cboAssocBillTo.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
    Appearance57.BackColor = System.Drawing.SystemColors.ControlLightLight
    Appearance57.BackColor2 = System.Drawing.SystemColors.Control
    Appearance57.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
    Appearance57.ForeColor = System.Drawing.SystemColors.GrayText
    Me.cboAssocBillTo.DisplayLayout.GroupByBox.PromptAppearance = Appearance57
    Me.cboAssocBillTo.DisplayLayout.MaxColScrollRegions = 1
    Me.cboAssocBillTo.DisplayLayout.MaxRowScrollRegions = 1
    Appearance58.BackColor = System.Drawing.SystemColors.Window
    Appearance58.ForeColor = System.Drawing.SystemColors.ControlText
    Me.cboAssocBillTo.DisplayLayout.Override.ActiveCellAppearance = Appearance58
    Appearance59.BackColor = System.Drawing.SystemColors.Highlight
    Appearance59.ForeColor = System.Drawing.SystemColors.HighlightText
    Me.cboAssocBillTo.DisplayLayout.Override.ActiveRowAppearance = Appearance59
    Me.cboAssocBillTo.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
    Me.cboAssocBillTo.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
    Appearance60.BackColor = System.Drawing.SystemColors.Window
    Me.cboAssocBillTo.DisplayLayout.Override.CardAreaAppearance = Appearance60
    Appearance61.BorderColor = System.Drawing.Color.Silver
    Appearance61.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
    Me.cboAssocBillTo.DisplayLayout.Override.CellAppearance = Appearance61
    Me.cboAssocBillTo.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
    Me.cboAssocBillTo.DisplayLayout.Override.CellPadding = 0
    Appearance62.BackColor = System.Drawing.SystemColors.Control
    Appearance62.BackColor2 = System.Drawing.SystemColors.ControlDark
    Appearance62.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
    Appearance62.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
    Appearance62.BorderColor = System.Drawing.SystemColors.Window
    Me.cboAssocBillTo.DisplayLayout.Override.GroupByRowAppearance = Appearance62
    Appearance63.TextHAlignAsString = "Left"
    Me.cboAssocBillTo.DisplayLayout.Override.HeaderAppearance = Appearance63
    Me.cboAssocBillTo.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
    Me.cboAssocBillTo.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
    Appearance64.BackColor = System.Drawing.SystemColors.Window
    Appearance64.BorderColor = System.Drawing.Color.Silver
    Me.cboAssocBillTo.DisplayLayout.Override.RowAppearance = Appearance64
    Me.cboAssocBillTo.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
    Appearance65.BackColor = System.Drawing.SystemColors.ControlLight
    Me.cboAssocBillTo.DisplayLayout.Override.TemplateAddRowAppearance = Appearance65
    Me.cboAssocBillTo.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
    Me.cboAssocBillTo.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
    Me.cboAssocBillTo.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
    Me.cboAssocBillTo.DropDownStyle = Infragistics.Win.UltraWinGrid.UltraComboStyle.DropDownList
    Me.cboAssocBillTo.LimitToList = True
    Me.cboAssocBillTo.Location = New System.Drawing.Point(100, 109)
    Me.cboAssocBillTo.Name = "cboAssocBillTo"
    Me.cboAssocBillTo.Size = New System.Drawing.Size(193, 22)
    Me.cboAssocBillTo.TabIndex = 161
    '
    'Label7
    '
    Me.Label7.BackColor = System.Drawing.SystemColors.Control
    Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
    Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
    Me.Label7.Location = New System.Drawing.Point(6, 114)
    Me.Label7.Name = "Label7"
    Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.Label7.Size = New System.Drawing.Size(88, 17)
    Me.Label7.TabIndex = 162
    Me.Label7.Text = "Bill To Associate"
    Me.Label7.TextAlign = System.Drawing.ContentAlignment.TopRight
    '
    'Label5
    '
    Me.Label5.BackColor = System.Drawing.SystemColors.Control
    Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
    Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
    Me.Label5.Location = New System.Drawing.Point(4, 40)
    Me.Label5.Name = "Label5"
    Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.Label5.Size = New System.Drawing.Size(59, 17)
    Me.Label5.TabIndex = 160
    Me.Label5.Text = "Bill To "
    Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
    '
    'Label4
    '
    Me.Label4.BackColor = System.Drawing.SystemColors.Control
    Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
    Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
    Me.Label4.Location = New System.Drawing.Point(417, 156)
    Me.Label4.Name = "Label4"
    Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.Label4.Size = New System.Drawing.Size(52, 17)
    Me.Label4.TabIndex = 151
    Me.Label4.Text = "Date"
    Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
    '
    'cmdContactEdit
    '
    Me.cmdContactEdit.Image = CType(resources.GetObject("cmdContactEdit.Image"), System.Drawing.Image)
    Me.cmdContactEdit.Location = New System.Drawing.Point(155, 14)
    Me.cmdContactEdit.Name = "cmdContactEdit"
    Me.cmdContactEdit.Size = New System.Drawing.Size(27, 22)
    Me.cmdContactEdit.TabIndex = 138
    Me.cmdContactEdit.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'cmdContactAdd
    '
    Me.cmdContactAdd.Image = CType(resources.GetObject("cmdContactAdd.Image"), System.Drawing.Image)
    Me.cmdContactAdd.Location = New System.Drawing.Point(185, 14)
    Me.cmdContactAdd.Name = "cmdContactAdd"
    Me.cmdContactAdd.Size = New System.Drawing.Size(27, 22)
    Me.cmdContactAdd.TabIndex = 139
    Me.cmdContactAdd.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'txtAddressShipTo
    '
    Me.txtAddressShipTo.AcceptsReturn = True
    Me.txtAddressShipTo.BackColor = System.Drawing.SystemColors.Window
    Me.txtAddressShipTo.Cursor = System.Windows.Forms.Cursors.IBeam
    Me.txtAddressShipTo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.txtAddressShipTo.ForeColor = System.Drawing.Color.Black
    Me.txtAddressShipTo.Location = New System.Drawing.Point(460, 39)
    Me.txtAddressShipTo.MaxLength = 0
    Me.txtAddressShipTo.Multiline = True
    Me.txtAddressShipTo.Name = "txtAddressShipTo"
    Me.txtAddressShipTo.ReadOnly = True
    Me.txtAddressShipTo.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.txtAddressShipTo.ScrollBars = System.Windows.Forms.ScrollBars.Both
    Me.txtAddressShipTo.Size = New System.Drawing.Size(319, 64)
    Me.txtAddressShipTo.TabIndex = 146
    Me.txtAddressShipTo.TabStop = False
    '
    'txtAddressBillTo
    '
    Me.txtAddressBillTo.AcceptsReturn = True
    Me.txtAddressBillTo.BackColor = System.Drawing.SystemColors.Window
    Me.txtAddressBillTo.Cursor = System.Windows.Forms.Cursors.IBeam
    Me.txtAddressBillTo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.txtAddressBillTo.ForeColor = System.Drawing.Color.Black
    Me.txtAddressBillTo.Location = New System.Drawing.Point(62, 39)
    Me.txtAddressBillTo.MaxLength = 0
    Me.txtAddressBillTo.Multiline = True
    Me.txtAddressBillTo.Name = "txtAddressBillTo"
    Me.txtAddressBillTo.ReadOnly = True
    Me.txtAddressBillTo.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.txtAddressBillTo.ScrollBars = System.Windows.Forms.ScrollBars.Both
    Me.txtAddressBillTo.Size = New System.Drawing.Size(323, 64)
    Me.txtAddressBillTo.TabIndex = 144
    Me.txtAddressBillTo.TabStop = False
    '
    'txtCheckNo
    '
    Me.txtCheckNo.AcceptsReturn = True
    Me.txtCheckNo.BackColor = System.Drawing.SystemColors.Window
    Me.txtCheckNo.Cursor = System.Windows.Forms.Cursors.IBeam
    Me.txtCheckNo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.txtCheckNo.ForeColor = System.Drawing.Color.Black
    Me.txtCheckNo.Location = New System.Drawing.Point(266, 173)
    Me.txtCheckNo.MaxLength = 0
    Me.txtCheckNo.Name = "txtCheckNo"
    Me.txtCheckNo.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.txtCheckNo.Size = New System.Drawing.Size(141, 20)
    Me.txtCheckNo.TabIndex = 148
    '
    'Label2
    '
    Me.Label2.BackColor = System.Drawing.SystemColors.Control
    Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
    Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
    Me.Label2.Location = New System.Drawing.Point(212, 176)
    Me.Label2.Name = "Label2"
    Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.Label2.Size = New System.Drawing.Size(48, 17)
    Me.Label2.TabIndex = 150
    Me.Label2.Text = "Ship Via"
    Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
    '
    'cboTerm
    '
    Appearance66.BackColor = System.Drawing.SystemColors.ControlLightLight
    Me.cboTerm.Appearance = Appearance66
    Me.cboTerm.CheckedListSettings.CheckStateMember = ""
    Appearance67.BackColor = System.Drawing.SystemColors.Window
    Appearance67.BorderColor = System.Drawing.SystemColors.InactiveCaption
    Me.cboTerm.DisplayLayout.Appearance = Appearance67
    Me.cboTerm.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
    Me.cboTerm.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
    Appearance68.BackColor = System.Drawing.SystemColors.ActiveBorder
    Appearance68.BackColor2 = System.Drawing.SystemColors.ControlDark
    Appearance68.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
    Appearance68.BorderColor = System.Drawing.SystemColors.Window
    Me.cboTerm.DisplayLayout.GroupByBox.Appearance = Appearance68
    Appearance69.ForeColor = System.Drawing.SystemColors.GrayText
    Me.cboTerm.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance69
    Me.cboTerm.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
    Appearance70.BackColor = System.Drawing.SystemColors.ControlLightLight
    Appearance70.BackColor2 = System.Drawing.SystemColors.Control
    Appearance70.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
    Appearance70.ForeColor = System.Drawing.SystemColors.GrayText
    Me.cboTerm.DisplayLayout.GroupByBox.PromptAppearance = Appearance70
    Me.cboTerm.DisplayLayout.MaxColScrollRegions = 1
    Me.cboTerm.DisplayLayout.MaxRowScrollRegions = 1
    Appearance71.BackColor = System.Drawing.SystemColors.Window
    Appearance71.ForeColor = System.Drawing.SystemColors.ControlText
    Me.cboTerm.DisplayLayout.Override.ActiveCellAppearance = Appearance71
    Appearance72.BackColor = System.Drawing.SystemColors.Highlight
    Appearance72.ForeColor = System.Drawing.SystemColors.HighlightText
    Me.cboTerm.DisplayLayout.Override.ActiveRowAppearance = Appearance72
    Me.cboTerm.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
    Me.cboTerm.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
    Appearance73.BackColor = System.Drawing.SystemColors.Window
    Me.cboTerm.DisplayLayout.Override.CardAreaAppearance = Appearance73
    Appearance74.BorderColor = System.Drawing.Color.Silver
    Appearance74.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
    Me.cboTerm.DisplayLayout.Override.CellAppearance = Appearance74
    Me.cboTerm.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
    Me.cboTerm.DisplayLayout.Override.CellPadding = 0
    Appearance75.BackColor = System.Drawing.SystemColors.Control
    Appearance75.BackColor2 = System.Drawing.SystemColors.ControlDark
    Appearance75.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
    Appearance75.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
    Appearance75.BorderColor = System.Drawing.SystemColors.Window
    Me.cboTerm.DisplayLayout.Override.GroupByRowAppearance = Appearance75
    Appearance76.TextHAlignAsString = "Left"
    Me.cboTerm.DisplayLayout.Override.HeaderAppearance = Appearance76
    Me.cboTerm.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
    Me.cboTerm.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
    Appearance77.BackColor = System.Drawing.SystemColors.Window
    Appearance77.BorderColor = System.Drawing.Color.Silver
    Me.cboTerm.DisplayLayout.Override.RowAppearance = Appearance77
    Me.cboTerm.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
    Appearance78.BackColor = System.Drawing.SystemColors.ControlLight
    Me.cboTerm.DisplayLayout.Override.TemplateAddRowAppearance = Appearance78
    Me.cboTerm.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
    Me.cboTerm.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
    Me.cboTerm.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
    Me.cboTerm.DropDownStyle = Infragistics.Win.UltraWinGrid.UltraComboStyle.DropDownList
    Me.cboTerm.LimitToList = True
    Me.cboTerm.Location = New System.Drawing.Point(84, 171)
    Me.cboTerm.Name = "cboTerm"
    Me.cboTerm.Size = New System.Drawing.Size(122, 22)
    Me.cboTerm.TabIndex = 147
    '
    'lblTransTerm
    '
    Me.lblTransTerm.BackColor = System.Drawing.SystemColors.Control
    Me.lblTransTerm.Cursor = System.Windows.Forms.Cursors.Default
    Me.lblTransTerm.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblTransTerm.ForeColor = System.Drawing.SystemColors.ControlText
    Me.lblTransTerm.Location = New System.Drawing.Point(19, 175)
    Me.lblTransTerm.Name = "lblTransTerm"
    Me.lblTransTerm.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.lblTransTerm.Size = New System.Drawing.Size(59, 17)
    Me.lblTransTerm.TabIndex = 158
    Me.lblTransTerm.Text = "Inv Term"
    Me.lblTransTerm.TextAlign = System.Drawing.ContentAlignment.TopRight
    '
    'txtContactID
    '
    Me.txtContactID.AcceptsReturn = True
    Me.txtContactID.BackColor = System.Drawing.SystemColors.Window
    Me.txtContactID.Cursor = System.Windows.Forms.Cursors.IBeam
    Me.txtContactID.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.txtContactID.ForeColor = System.Drawing.Color.Black
    Me.txtContactID.Location = New System.Drawing.Point(62, 15)
    Me.txtContactID.MaxLength = 0
    Me.txtContactID.Name = "txtContactID"
    Me.txtContactID.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.txtContactID.Size = New System.Drawing.Size(56, 20)
    Me.txtContactID.TabIndex = 135
    '
    'cmdContactFindDonor
    '
    Me.cmdContactFindDonor.Image = CType(resources.GetObject("cmdContactFindDonor.Image"), System.Drawing.Image)
    Me.cmdContactFindDonor.Location = New System.Drawing.Point(124, 14)
    Me.cmdContactFindDonor.Name = "cmdContactFindDonor"
    Me.cmdContactFindDonor.Size = New System.Drawing.Size(27, 22)
    Me.cmdContactFindDonor.TabIndex = 137
    Me.cmdContactFindDonor.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'lblOnlyContact
    '
    Me.lblOnlyContact.BackColor = System.Drawing.SystemColors.Control
    Me.lblOnlyContact.Cursor = System.Windows.Forms.Cursors.Default
    Me.lblOnlyContact.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblOnlyContact.ForeColor = System.Drawing.SystemColors.ControlText
    Me.lblOnlyContact.Location = New System.Drawing.Point(4, 18)
    Me.lblOnlyContact.Name = "lblOnlyContact"
    Me.lblOnlyContact.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.lblOnlyContact.Size = New System.Drawing.Size(59, 17)
    Me.lblOnlyContact.TabIndex = 149
    Me.lblOnlyContact.Text = "Contact ID"
    Me.lblOnlyContact.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'frmDetails
    '
    Me.frmDetails.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                Or System.Windows.Forms.AnchorStyles.Left) _
                Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.frmDetails.Controls.Add(Me.Button4)
    Me.frmDetails.Controls.Add(Me.ugInv)
    Me.frmDetails.Location = New System.Drawing.Point(10, 3)
    Me.frmDetails.Name = "frmDetails"
    Me.frmDetails.Size = New System.Drawing.Size(1146, 200)
    Me.frmDetails.TabIndex = 0
    Me.frmDetails.TabStop = False
    '
    'Button4
    '
    Me.Button4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
    Me.Button4.Location = New System.Drawing.Point(280, 166)
    Me.Button4.Name = "Button4"
    Me.Button4.Size = New System.Drawing.Size(75, 23)
    Me.Button4.TabIndex = 115
    Me.Button4.Text = "Button4"
    Me.Button4.UseVisualStyleBackColor = True
    '
    'ugInv
    '
    Me.ugInv.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                Or System.Windows.Forms.AnchorStyles.Left) _
                Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Appearance79.BackColor = System.Drawing.SystemColors.Window
    Appearance79.BorderColor = System.Drawing.SystemColors.InactiveCaption
    Me.ugInv.DisplayLayout.Appearance = Appearance79
    Me.ugInv.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
    Me.ugInv.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
    Me.ugInv.DisplayLayout.ColScrollRegions.Add(ColScrollRegion1)
    Me.ugInv.DisplayLayout.ColScrollRegions.Add(ColScrollRegion2)
    Me.ugInv.DisplayLayout.ColScrollRegions.Add(ColScrollRegion3)
    Me.ugInv.DisplayLayout.ColScrollRegions.Add(ColScrollRegion4)
    Me.ugInv.DisplayLayout.ColScrollRegions.Add(ColScrollRegion5)
    Me.ugInv.DisplayLayout.ColScrollRegions.Add(ColScrollRegion6)
    Me.ugInv.DisplayLayout.ColScrollRegions.Add(ColScrollRegion7)
    Appearance80.BackColor = System.Drawing.SystemColors.ActiveBorder
    Appearance80.BackColor2 = System.Drawing.SystemColors.ControlDark
    Appearance80.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
    Appearance80.BorderColor = System.Drawing.SystemColors.Window
    Me.ugInv.DisplayLayout.GroupByBox.Appearance = Appearance80
    Appearance81.ForeColor = System.Drawing.SystemColors.GrayText
    Me.ugInv.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance81
    Me.ugInv.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
    Appearance82.BackColor = System.Drawing.SystemColors.ControlLightLight
    Appearance82.BackColor2 = System.Drawing.SystemColors.Control
    Appearance82.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
    Appearance82.ForeColor = System.Drawing.SystemColors.GrayText
    Me.ugInv.DisplayLayout.GroupByBox.PromptAppearance = Appearance82
    Me.ugInv.DisplayLayout.MaxColScrollRegions = 1
    Me.ugInv.DisplayLayout.MaxRowScrollRegions = 1
    Appearance83.BackColor = System.Drawing.SystemColors.Window
    Appearance83.ForeColor = System.Drawing.SystemColors.ControlText
    Me.ugInv.DisplayLayout.Override.ActiveCellAppearance = Appearance83
    Me.ugInv.DisplayLayout.Override.AllowColMoving = Infragistics.Win.UltraWinGrid.AllowColMoving.NotAllowed
    Me.ugInv.DisplayLayout.Override.AllowColSwapping = Infragistics.Win.UltraWinGrid.AllowColSwapping.NotAllowed
    Me.ugInv.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
    Me.ugInv.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
    Appearance84.BackColor = System.Drawing.SystemColors.Window
    Me.ugInv.DisplayLayout.Override.CardAreaAppearance = Appearance84
    Appearance85.BorderColor = System.Drawing.Color.Silver
    Appearance85.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
    Me.ugInv.DisplayLayout.Override.CellAppearance = Appearance85
    Me.ugInv.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
    Me.ugInv.DisplayLayout.Override.CellPadding = 0
    Appearance86.BackColor = System.Drawing.SystemColors.Control
    Appearance86.BackColor2 = System.Drawing.SystemColors.ControlDark
    Appearance86.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
    Appearance86.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
    Appearance86.BorderColor = System.Drawing.SystemColors.Window
    Me.ugInv.DisplayLayout.Override.GroupByRowAppearance = Appearance86
    Appearance87.TextHAlignAsString = "Left"
    Me.ugInv.DisplayLayout.Override.HeaderAppearance = Appearance87
    Me.ugInv.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
    Appearance88.BackColor = System.Drawing.SystemColors.Window
    Appearance88.BorderColor = System.Drawing.Color.Silver
    Me.ugInv.DisplayLayout.Override.RowAppearance = Appearance88
    Me.ugInv.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
    Me.ugInv.DisplayLayout.Override.SelectTypeCell = Infragistics.Win.UltraWinGrid.SelectType.Single
    Me.ugInv.DisplayLayout.Override.SelectTypeCol = Infragistics.Win.UltraWinGrid.SelectType.None
    Me.ugInv.DisplayLayout.Override.SelectTypeRow = Infragistics.Win.UltraWinGrid.SelectType.None
    Me.ugInv.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
    Me.ugInv.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
    Me.ugInv.DisplayLayout.UseFixedHeaders = True
    Me.ugInv.Location = New System.Drawing.Point(6, 19)
    Me.ugInv.Name = "ugInv"
    Me.ugInv.Size = New System.Drawing.Size(1134, 141)
    Me.ugInv.TabIndex = 114
    '
    'udropProduct
    '
    Me.udropProduct.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
    Appearance89.BackColor = System.Drawing.SystemColors.Window
    Appearance89.BorderColor = System.Drawing.SystemColors.InactiveCaption
    Me.udropProduct.DisplayLayout.Appearance = Appearance89
    Me.udropProduct.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
    Me.udropProduct.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
    Appearance90.BackColor = System.Drawing.SystemColors.ActiveBorder
    Appearance90.BackColor2 = System.Drawing.SystemColors.ControlDark
    Appearance90.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
    Appearance90.BorderColor = System.Drawing.SystemColors.Window
    Me.udropProduct.DisplayLayout.GroupByBox.Appearance = Appearance90
    Appearance91.ForeColor = System.Drawing.SystemColors.GrayText
    Me.udropProduct.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance91
    Me.udropProduct.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
    Appearance92.BackColor = System.Drawing.SystemColors.ControlLightLight
    Appearance92.BackColor2 = System.Drawing.SystemColors.Control
    Appearance92.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
    Appearance92.ForeColor = System.Drawing.SystemColors.GrayText
    Me.udropProduct.DisplayLayout.GroupByBox.PromptAppearance = Appearance92
    Me.udropProduct.DisplayLayout.MaxColScrollRegions = 1
    Me.udropProduct.DisplayLayout.MaxRowScrollRegions = 1
    Appearance93.BackColor = System.Drawing.SystemColors.Window
    Appearance93.ForeColor = System.Drawing.SystemColors.ControlText
    Me.udropProduct.DisplayLayout.Override.ActiveCellAppearance = Appearance93
    Appearance94.BackColor = System.Drawing.SystemColors.Highlight
    Appearance94.ForeColor = System.Drawing.SystemColors.HighlightText
    Me.udropProduct.DisplayLayout.Override.ActiveRowAppearance = Appearance94
    Me.udropProduct.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
    Me.udropProduct.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
    Appearance95.BackColor = System.Drawing.SystemColors.Window
    Me.udropProduct.DisplayLayout.Override.CardAreaAppearance = Appearance95
    Appearance96.BorderColor = System.Drawing.Color.Silver
    Appearance96.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
    Me.udropProduct.DisplayLayout.Override.CellAppearance = Appearance96
    Me.udropProduct.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
    Me.udropProduct.DisplayLayout.Override.CellPadding = 0
    Appearance97.BackColor = System.Drawing.SystemColors.Control
    Appearance97.BackColor2 = System.Drawing.SystemColors.ControlDark
    Appearance97.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
    Appearance97.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
    Appearance97.BorderColor = System.Drawing.SystemColors.Window
    Me.udropProduct.DisplayLayout.Override.GroupByRowAppearance = Appearance97
    Appearance98.TextHAlignAsString = "Left"
    Me.udropProduct.DisplayLayout.Override.HeaderAppearance = Appearance98
    Me.udropProduct.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
    Me.udropProduct.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
    Appearance99.BackColor = System.Drawing.SystemColors.Window
    Appearance99.BorderColor = System.Drawing.Color.Silver
    Me.udropProduct.DisplayLayout.Override.RowAppearance = Appearance99
    Me.udropProduct.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
    Appearance100.BackColor = System.Drawing.SystemColors.ControlLight
    Me.udropProduct.DisplayLayout.Override.TemplateAddRowAppearance = Appearance100
    RowScrollRegion1.FirstRow = Nothing
    RowScrollRegion1.ScrollPosition = 0
    RowScrollRegion2.FirstRow = Nothing
    RowScrollRegion2.ScrollPosition = 0
    Me.udropProduct.DisplayLayout.RowScrollRegions.Add(RowScrollRegion1)
    Me.udropProduct.DisplayLayout.RowScrollRegions.Add(RowScrollRegion2)
    Me.udropProduct.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
    Me.udropProduct.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
    Me.udropProduct.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
    Me.udropProduct.Location = New System.Drawing.Point(12, 518)
    Me.udropProduct.Name = "udropProduct"
    Me.udropProduct.Size = New System.Drawing.Size(138, 28)
    Me.udropProduct.TabIndex = 131
    Me.udropProduct.Text = "UltraDropDown1"
    Me.udropProduct.Visible = False
    '
    'udropClass
    '
    Me.udropClass.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
    Appearance101.BackColor = System.Drawing.SystemColors.Window
    Appearance101.BorderColor = System.Drawing.SystemColors.InactiveCaption
    Me.udropClass.DisplayLayout.Appearance = Appearance101
    Me.udropClass.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
    Me.udropClass.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
    Appearance102.BackColor = System.Drawing.SystemColors.ActiveBorder
    Appearance102.BackColor2 = System.Drawing.SystemColors.ControlDark
    Appearance102.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
    Appearance102.BorderColor = System.Drawing.SystemColors.Window
    Me.udropClass.DisplayLayout.GroupByBox.Appearance = Appearance102
    Appearance103.ForeColor = System.Drawing.SystemColors.GrayText
    Me.udropClass.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance103
    Me.udropClass.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
    Appearance104.BackColor = System.Drawing.SystemColors.ControlLightLight
    Appearance104.BackColor2 = System.Drawing.SystemColors.Control
    Appearance104.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
    Appearance104.ForeColor = System.Drawing.SystemColors.GrayText
    Me.udropClass.DisplayLayout.GroupByBox.PromptAppearance = Appearance104
    Me.udropClass.DisplayLayout.MaxColScrollRegions = 1
    Me.udropClass.DisplayLayout.MaxRowScrollRegions = 1
    Appearance105.BackColor = System.Drawing.SystemColors.Window
    Appearance105.ForeColor = System.Drawing.SystemColors.ControlText
    Me.udropClass.DisplayLayout.Override.ActiveCellAppearance = Appearance105
    Appearance106.BackColor = System.Drawing.SystemColors.Highlight
    Appearance106.ForeColor = System.Drawing.SystemColors.HighlightText
    Me.udropClass.DisplayLayout.Override.ActiveRowAppearance = Appearance106
    Me.udropClass.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
    Me.udropClass.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
    Appearance107.BackColor = System.Drawing.SystemColors.Window
    Me.udropClass.DisplayLayout.Override.CardAreaAppearance = Appearance107
    Appearance108.BorderColor = System.Drawing.Color.Silver
    Appearance108.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
    Me.udropClass.DisplayLayout.Override.CellAppearance = Appearance108
    Me.udropClass.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
    Me.udropClass.DisplayLayout.Override.CellPadding = 0
    Appearance109.BackColor = System.Drawing.SystemColors.Control
    Appearance109.BackColor2 = System.Drawing.SystemColors.ControlDark
    Appearance109.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
    Appearance109.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
    Appearance109.BorderColor = System.Drawing.SystemColors.Window
    Me.udropClass.DisplayLayout.Override.GroupByRowAppearance = Appearance109
    Appearance110.TextHAlignAsString = "Left"
    Me.udropClass.DisplayLayout.Override.HeaderAppearance = Appearance110
    Me.udropClass.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
    Me.udropClass.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
    Appearance111.BackColor = System.Drawing.SystemColors.Window
    Appearance111.BorderColor = System.Drawing.Color.Silver
    Me.udropClass.DisplayLayout.Override.RowAppearance = Appearance111
    Me.udropClass.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
    Appearance112.BackColor = System.Drawing.SystemColors.ControlLight
    Me.udropClass.DisplayLayout.Override.TemplateAddRowAppearance = Appearance112
    RowScrollRegion3.FirstRow = Nothing
    RowScrollRegion3.ScrollPosition = 0
    RowScrollRegion4.FirstRow = Nothing
    RowScrollRegion4.ScrollPosition = 0
    RowScrollRegion5.FirstRow = Nothing
    RowScrollRegion5.ScrollPosition = 0
    Me.udropClass.DisplayLayout.RowScrollRegions.Add(RowScrollRegion3)
    Me.udropClass.DisplayLayout.RowScrollRegions.Add(RowScrollRegion4)
    Me.udropClass.DisplayLayout.RowScrollRegions.Add(RowScrollRegion5)
    Me.udropClass.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
    Me.udropClass.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
    Me.udropClass.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
    Me.udropClass.Location = New System.Drawing.Point(42, 528)
    Me.udropClass.Name = "udropClass"
    Me.udropClass.Size = New System.Drawing.Size(138, 28)
    Me.udropClass.TabIndex = 132
    Me.udropClass.Text = "UltraDropDown1"
    Me.udropClass.Visible = False
    '
    'Transaction
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.ClientSize = New System.Drawing.Size(1192, 568)
    Me.Controls.Add(Me.udropClass)
    Me.Controls.Add(Me.udropProduct)
    Me.Controls.Add(Me.pnlEntry)
    Me.Name = "Transaction"
    Me.Text = "Transaction"
    Me.pnlEntry.ResumeLayout(False)
    Me.spltA.Panel1.ResumeLayout(False)
    Me.spltA.Panel2.ResumeLayout(False)
    Me.spltA.ResumeLayout(False)
    Me.frmHeader.ResumeLayout(False)
    Me.frmHeader.PerformLayout()
    CType(Me.cboClass, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.cboProject, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.cboSalesRep, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.cboAssocShipTo, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.cboAssocBillTo, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.cboTerm, System.ComponentModel.ISupportInitialize).EndInit()
    Me.frmDetails.ResumeLayout(False)
    CType(Me.ugInv, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.udropProduct, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.udropClass, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)

  End Sub
End Class
