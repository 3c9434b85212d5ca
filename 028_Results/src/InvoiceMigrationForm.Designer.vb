<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class InvoiceMigrationForm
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
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents txtOutInoviceNo As System.Windows.Forms.TextBox
    Public WithEvents cmdCancel As System.Windows.Forms.Button
    Public WithEvents cmdMoveIt As System.Windows.Forms.Button
    Public WithEvents txtPayPriorYrs As System.Windows.Forms.TextBox
    Public WithEvents txtPayThisYr As System.Windows.Forms.TextBox
    Public WithEvents txtOldContactID As System.Windows.Forms.TextBox
    Public WithEvents txtInvoiceDate As System.Windows.Forms.TextBox
    Public WithEvents txtNumberOfPayments As System.Windows.Forms.TextBox
    Public WithEvents txtInvoiceAmount As System.Windows.Forms.TextBox
    Public WithEvents txtOldContactFullName As System.Windows.Forms.TextBox
    Public WithEvents txtNewContactFullName As System.Windows.Forms.TextBox
    Public WithEvents cmdMoveAll As System.Windows.Forms.Button
    Public WithEvents cmdSkip As System.Windows.Forms.Button
    Public WithEvents lblXofY As System.Windows.Forms.Label
    Public WithEvents Label10 As System.Windows.Forms.Label
    Public WithEvents Label12 As System.Windows.Forms.Label
    Public WithEvents Label9 As System.Windows.Forms.Label
    Public WithEvents Label8 As System.Windows.Forms.Label
    Public WithEvents Label7 As System.Windows.Forms.Label
    Public WithEvents Label6 As System.Windows.Forms.Label
    Public WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents Line1 As Microsoft.VisualBasic.PowerPacks.LineShape
    Public WithEvents frmConfirm As System.Windows.Forms.GroupBox
    Public WithEvents cmdExit As System.Windows.Forms.Button
    Public WithEvents cmdProceed As System.Windows.Forms.Button
    Public WithEvents txtInOldContactID As System.Windows.Forms.TextBox
    Public WithEvents txtNewContactID As System.Windows.Forms.TextBox
    Public WithEvents txtInvoiceNo As System.Windows.Forms.TextBox
    Public WithEvents Label11 As System.Windows.Forms.Label
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents frmInput As System.Windows.Forms.GroupBox
    Public WithEvents ShapeContainer1 As Microsoft.VisualBasic.PowerPacks.ShapeContainer
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.ShapeContainer1 = New Microsoft.VisualBasic.PowerPacks.ShapeContainer
		Me.Line1 = New Microsoft.VisualBasic.PowerPacks.LineShape
		Me.frmConfirm = New System.Windows.Forms.GroupBox
		Me.txtOutInoviceNo = New System.Windows.Forms.TextBox
		Me.cmdCancel = New System.Windows.Forms.Button
		Me.cmdMoveIt = New System.Windows.Forms.Button
		Me.txtPayPriorYrs = New System.Windows.Forms.TextBox
		Me.txtPayThisYr = New System.Windows.Forms.TextBox
		Me.txtOldContactID = New System.Windows.Forms.TextBox
		Me.txtInvoiceDate = New System.Windows.Forms.TextBox
		Me.txtNumberOfPayments = New System.Windows.Forms.TextBox
		Me.txtInvoiceAmount = New System.Windows.Forms.TextBox
		Me.txtOldContactFullName = New System.Windows.Forms.TextBox
		Me.txtNewContactFullName = New System.Windows.Forms.TextBox
		Me.cmdMoveAll = New System.Windows.Forms.Button
		Me.cmdSkip = New System.Windows.Forms.Button
		Me.lblXofY = New System.Windows.Forms.Label
		Me.Label10 = New System.Windows.Forms.Label
		Me.Label12 = New System.Windows.Forms.Label
		Me.Label9 = New System.Windows.Forms.Label
		Me.Label8 = New System.Windows.Forms.Label
		Me.Label7 = New System.Windows.Forms.Label
		Me.Label6 = New System.Windows.Forms.Label
		Me.Label5 = New System.Windows.Forms.Label
		Me.Label4 = New System.Windows.Forms.Label
		Me.frmInput = New System.Windows.Forms.GroupBox
		Me.cmdExit = New System.Windows.Forms.Button
		Me.cmdProceed = New System.Windows.Forms.Button
		Me.txtInOldContactID = New System.Windows.Forms.TextBox
		Me.txtNewContactID = New System.Windows.Forms.TextBox
		Me.txtInvoiceNo = New System.Windows.Forms.TextBox
		Me.Label11 = New System.Windows.Forms.Label
		Me.Label3 = New System.Windows.Forms.Label
		Me.Label2 = New System.Windows.Forms.Label
		Me.frmConfirm.SuspendLayout()
		Me.frmInput.SuspendLayout()
		Me.SuspendLayout()
		'
		'ShapeContainer1
		'
		Me.ShapeContainer1.Location = New System.Drawing.Point(0, 13)
		Me.ShapeContainer1.Margin = New System.Windows.Forms.Padding(0)
		Me.ShapeContainer1.Name = "ShapeContainer1"
		Me.ShapeContainer1.Shapes.AddRange(New Microsoft.VisualBasic.PowerPacks.Shape() {Me.Line1})
		Me.ShapeContainer1.Size = New System.Drawing.Size(484, 215)
		Me.ShapeContainer1.TabIndex = 34
		Me.ShapeContainer1.TabStop = False
		'
		'Line1
		'
		Me.Line1.BorderColor = System.Drawing.SystemColors.WindowText
		Me.Line1.Name = "Line1"
		Me.Line1.X1 = 10
		Me.Line1.X2 = 468
		Me.Line1.Y1 = 140
		Me.Line1.Y2 = 140
		'
		'frmConfirm
		'
		Me.frmConfirm.BackColor = System.Drawing.SystemColors.Control
		Me.frmConfirm.Controls.Add(Me.txtOutInoviceNo)
		Me.frmConfirm.Controls.Add(Me.cmdCancel)
		Me.frmConfirm.Controls.Add(Me.cmdMoveIt)
		Me.frmConfirm.Controls.Add(Me.txtPayPriorYrs)
		Me.frmConfirm.Controls.Add(Me.txtPayThisYr)
		Me.frmConfirm.Controls.Add(Me.txtOldContactID)
		Me.frmConfirm.Controls.Add(Me.txtInvoiceDate)
		Me.frmConfirm.Controls.Add(Me.txtNumberOfPayments)
		Me.frmConfirm.Controls.Add(Me.txtInvoiceAmount)
		Me.frmConfirm.Controls.Add(Me.txtOldContactFullName)
		Me.frmConfirm.Controls.Add(Me.txtNewContactFullName)
		Me.frmConfirm.Controls.Add(Me.cmdMoveAll)
		Me.frmConfirm.Controls.Add(Me.cmdSkip)
		Me.frmConfirm.Controls.Add(Me.lblXofY)
		Me.frmConfirm.Controls.Add(Me.Label10)
		Me.frmConfirm.Controls.Add(Me.Label12)
		Me.frmConfirm.Controls.Add(Me.Label9)
		Me.frmConfirm.Controls.Add(Me.Label8)
		Me.frmConfirm.Controls.Add(Me.Label7)
		Me.frmConfirm.Controls.Add(Me.Label6)
		Me.frmConfirm.Controls.Add(Me.Label5)
		Me.frmConfirm.Controls.Add(Me.Label4)
		Me.frmConfirm.Controls.Add(Me.ShapeContainer1)
		Me.frmConfirm.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.frmConfirm.ForeColor = System.Drawing.SystemColors.ControlText
		Me.frmConfirm.Location = New System.Drawing.Point(10, 122)
		Me.frmConfirm.Name = "frmConfirm"
		Me.frmConfirm.Padding = New System.Windows.Forms.Padding(0)
		Me.frmConfirm.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.frmConfirm.Size = New System.Drawing.Size(484, 228)
		Me.frmConfirm.TabIndex = 5
		Me.frmConfirm.TabStop = False
		Me.frmConfirm.Text = "Confirmation Information"
		'
		'txtOutInoviceNo
		'
		Me.txtOutInoviceNo.AcceptsReturn = True
		Me.txtOutInoviceNo.BackColor = System.Drawing.SystemColors.Window
		Me.txtOutInoviceNo.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtOutInoviceNo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtOutInoviceNo.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtOutInoviceNo.Location = New System.Drawing.Point(112, 21)
		Me.txtOutInoviceNo.MaxLength = 0
		Me.txtOutInoviceNo.Name = "txtOutInoviceNo"
		Me.txtOutInoviceNo.ReadOnly = True
		Me.txtOutInoviceNo.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtOutInoviceNo.Size = New System.Drawing.Size(104, 20)
		Me.txtOutInoviceNo.TabIndex = 30
		Me.txtOutInoviceNo.TabStop = False
		Me.txtOutInoviceNo.Text = "txtOutInoviceNo"
		'
		'cmdCancel
		'
		Me.cmdCancel.Location = New System.Drawing.Point(402, 191)
		Me.cmdCancel.Name = "cmdCancel"
		Me.cmdCancel.Size = New System.Drawing.Size(75, 23)
		Me.cmdCancel.TabIndex = 28
		Me.cmdCancel.Text = "Cancel"
		'
		'cmdMoveIt
		'
		Me.cmdMoveIt.Location = New System.Drawing.Point(40, 191)
		Me.cmdMoveIt.Name = "cmdMoveIt"
		Me.cmdMoveIt.Size = New System.Drawing.Size(90, 23)
		Me.cmdMoveIt.TabIndex = 26
		Me.cmdMoveIt.Text = "Migrate Invoice"
		'
		'txtPayPriorYrs
		'
		Me.txtPayPriorYrs.AcceptsReturn = True
		Me.txtPayPriorYrs.BackColor = System.Drawing.SystemColors.Window
		Me.txtPayPriorYrs.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtPayPriorYrs.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtPayPriorYrs.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtPayPriorYrs.Location = New System.Drawing.Point(376, 124)
		Me.txtPayPriorYrs.MaxLength = 0
		Me.txtPayPriorYrs.Name = "txtPayPriorYrs"
		Me.txtPayPriorYrs.ReadOnly = True
		Me.txtPayPriorYrs.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtPayPriorYrs.Size = New System.Drawing.Size(89, 20)
		Me.txtPayPriorYrs.TabIndex = 21
		Me.txtPayPriorYrs.TabStop = False
		Me.txtPayPriorYrs.Text = "txtPayPriorYrs"
		'
		'txtPayThisYr
		'
		Me.txtPayThisYr.AcceptsReturn = True
		Me.txtPayThisYr.BackColor = System.Drawing.SystemColors.Window
		Me.txtPayThisYr.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtPayThisYr.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtPayThisYr.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtPayThisYr.Location = New System.Drawing.Point(231, 123)
		Me.txtPayThisYr.MaxLength = 0
		Me.txtPayThisYr.Name = "txtPayThisYr"
		Me.txtPayThisYr.ReadOnly = True
		Me.txtPayThisYr.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtPayThisYr.Size = New System.Drawing.Size(85, 20)
		Me.txtPayThisYr.TabIndex = 19
		Me.txtPayThisYr.TabStop = False
		Me.txtPayThisYr.Text = "txtPayThisYr"
		'
		'txtOldContactID
		'
		Me.txtOldContactID.AcceptsReturn = True
		Me.txtOldContactID.BackColor = System.Drawing.SystemColors.Window
		Me.txtOldContactID.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtOldContactID.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtOldContactID.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtOldContactID.Location = New System.Drawing.Point(114, 99)
		Me.txtOldContactID.MaxLength = 0
		Me.txtOldContactID.Name = "txtOldContactID"
		Me.txtOldContactID.ReadOnly = True
		Me.txtOldContactID.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtOldContactID.Size = New System.Drawing.Size(47, 20)
		Me.txtOldContactID.TabIndex = 18
		Me.txtOldContactID.TabStop = False
		Me.txtOldContactID.Text = "txtOldContactID"
		'
		'txtInvoiceDate
		'
		Me.txtInvoiceDate.AcceptsReturn = True
		Me.txtInvoiceDate.BackColor = System.Drawing.SystemColors.Window
		Me.txtInvoiceDate.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtInvoiceDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtInvoiceDate.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtInvoiceDate.Location = New System.Drawing.Point(114, 74)
		Me.txtInvoiceDate.MaxLength = 0
		Me.txtInvoiceDate.Name = "txtInvoiceDate"
		Me.txtInvoiceDate.ReadOnly = True
		Me.txtInvoiceDate.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtInvoiceDate.Size = New System.Drawing.Size(104, 20)
		Me.txtInvoiceDate.TabIndex = 17
		Me.txtInvoiceDate.TabStop = False
		Me.txtInvoiceDate.Text = "txtInoviceDate"
		'
		'txtNumberOfPayments
		'
		Me.txtNumberOfPayments.AcceptsReturn = True
		Me.txtNumberOfPayments.BackColor = System.Drawing.SystemColors.Window
		Me.txtNumberOfPayments.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtNumberOfPayments.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtNumberOfPayments.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtNumberOfPayments.Location = New System.Drawing.Point(114, 123)
		Me.txtNumberOfPayments.MaxLength = 0
		Me.txtNumberOfPayments.Name = "txtNumberOfPayments"
		Me.txtNumberOfPayments.ReadOnly = True
		Me.txtNumberOfPayments.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtNumberOfPayments.Size = New System.Drawing.Size(56, 20)
		Me.txtNumberOfPayments.TabIndex = 15
		Me.txtNumberOfPayments.TabStop = False
		Me.txtNumberOfPayments.Text = "txtNumberOfPayments"
		'
		'txtInvoiceAmount
		'
		Me.txtInvoiceAmount.AcceptsReturn = True
		Me.txtInvoiceAmount.BackColor = System.Drawing.SystemColors.Window
		Me.txtInvoiceAmount.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtInvoiceAmount.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtInvoiceAmount.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtInvoiceAmount.Location = New System.Drawing.Point(114, 49)
		Me.txtInvoiceAmount.MaxLength = 0
		Me.txtInvoiceAmount.Name = "txtInvoiceAmount"
		Me.txtInvoiceAmount.ReadOnly = True
		Me.txtInvoiceAmount.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtInvoiceAmount.Size = New System.Drawing.Size(104, 20)
		Me.txtInvoiceAmount.TabIndex = 13
		Me.txtInvoiceAmount.TabStop = False
		Me.txtInvoiceAmount.Text = "txtInoviceAmount"
		'
		'txtOldContactFullName
		'
		Me.txtOldContactFullName.AcceptsReturn = True
		Me.txtOldContactFullName.BackColor = System.Drawing.SystemColors.Window
		Me.txtOldContactFullName.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtOldContactFullName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtOldContactFullName.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtOldContactFullName.Location = New System.Drawing.Point(167, 99)
		Me.txtOldContactFullName.MaxLength = 0
		Me.txtOldContactFullName.Name = "txtOldContactFullName"
		Me.txtOldContactFullName.ReadOnly = True
		Me.txtOldContactFullName.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtOldContactFullName.Size = New System.Drawing.Size(297, 20)
		Me.txtOldContactFullName.TabIndex = 11
		Me.txtOldContactFullName.TabStop = False
		Me.txtOldContactFullName.Text = "txtOldContactFullName"
		'
		'txtNewContactFullName
		'
		Me.txtNewContactFullName.AcceptsReturn = True
		Me.txtNewContactFullName.BackColor = System.Drawing.SystemColors.Window
		Me.txtNewContactFullName.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtNewContactFullName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtNewContactFullName.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtNewContactFullName.Location = New System.Drawing.Point(114, 162)
		Me.txtNewContactFullName.MaxLength = 0
		Me.txtNewContactFullName.Name = "txtNewContactFullName"
		Me.txtNewContactFullName.ReadOnly = True
		Me.txtNewContactFullName.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtNewContactFullName.Size = New System.Drawing.Size(352, 20)
		Me.txtNewContactFullName.TabIndex = 9
		Me.txtNewContactFullName.TabStop = False
		Me.txtNewContactFullName.Text = "txtNewContactFullName"
		'
		'cmdMoveAll
		'
		Me.cmdMoveAll.Location = New System.Drawing.Point(232, 191)
		Me.cmdMoveAll.Name = "cmdMoveAll"
		Me.cmdMoveAll.Size = New System.Drawing.Size(162, 23)
		Me.cmdMoveAll.TabIndex = 27
		Me.cmdMoveAll.Text = "Migrate All Remaining Invoices"
		Me.cmdMoveAll.Visible = False
		'
		'cmdSkip
		'
		Me.cmdSkip.Location = New System.Drawing.Point(139, 191)
		Me.cmdSkip.Name = "cmdSkip"
		Me.cmdSkip.Size = New System.Drawing.Size(85, 23)
		Me.cmdSkip.TabIndex = 29
		Me.cmdSkip.Text = "Skip Invoice"
		Me.cmdSkip.Visible = False
		'
		'lblXofY
		'
		Me.lblXofY.BackColor = System.Drawing.SystemColors.Control
		Me.lblXofY.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblXofY.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblXofY.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblXofY.Location = New System.Drawing.Point(223, 25)
		Me.lblXofY.Name = "lblXofY"
		Me.lblXofY.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblXofY.Size = New System.Drawing.Size(84, 11)
		Me.lblXofY.TabIndex = 33
		Me.lblXofY.Text = "(X of Y)"
		'
		'Label10
		'
		Me.Label10.BackColor = System.Drawing.SystemColors.Control
		Me.Label10.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label10.Location = New System.Drawing.Point(318, 125)
		Me.Label10.Name = "Label10"
		Me.Label10.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label10.Size = New System.Drawing.Size(55, 17)
		Me.Label10.TabIndex = 32
		Me.Label10.Text = "$ Prior Yrs"
		'
		'Label12
		'
		Me.Label12.BackColor = System.Drawing.SystemColors.Control
		Me.Label12.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label12.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label12.Location = New System.Drawing.Point(22, 25)
		Me.Label12.Name = "Label12"
		Me.Label12.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label12.Size = New System.Drawing.Size(84, 11)
		Me.Label12.TabIndex = 31
		Me.Label12.Text = "Invoice ID"
		'
		'Label9
		'
		Me.Label9.BackColor = System.Drawing.SystemColors.Control
		Me.Label9.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label9.Location = New System.Drawing.Point(182, 125)
		Me.Label9.Name = "Label9"
		Me.Label9.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label9.Size = New System.Drawing.Size(49, 17)
		Me.Label9.TabIndex = 20
		Me.Label9.Text = "$ This Yr"
		'
		'Label8
		'
		Me.Label8.BackColor = System.Drawing.SystemColors.Control
		Me.Label8.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label8.Location = New System.Drawing.Point(19, 74)
		Me.Label8.Name = "Label8"
		Me.Label8.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label8.Size = New System.Drawing.Size(84, 11)
		Me.Label8.TabIndex = 16
		Me.Label8.Text = "Invoice Date"
		'
		'Label7
		'
		Me.Label7.BackColor = System.Drawing.SystemColors.Control
		Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label7.Location = New System.Drawing.Point(19, 123)
		Me.Label7.Name = "Label7"
		Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label7.Size = New System.Drawing.Size(85, 17)
		Me.Label7.TabIndex = 14
		Me.Label7.Text = "No. of Payments"
		'
		'Label6
		'
		Me.Label6.BackColor = System.Drawing.SystemColors.Control
		Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label6.Location = New System.Drawing.Point(19, 52)
		Me.Label6.Name = "Label6"
		Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label6.Size = New System.Drawing.Size(84, 11)
		Me.Label6.TabIndex = 12
		Me.Label6.Text = "Invoice Amount"
		'
		'Label5
		'
		Me.Label5.BackColor = System.Drawing.SystemColors.Control
		Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label5.Location = New System.Drawing.Point(19, 102)
		Me.Label5.Name = "Label5"
		Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label5.Size = New System.Drawing.Size(100, 16)
		Me.Label5.TabIndex = 10
		Me.Label5.Text = "Contact ID, Name"
		'
		'Label4
		'
		Me.Label4.BackColor = System.Drawing.SystemColors.Control
		Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label4.Location = New System.Drawing.Point(11, 164)
		Me.Label4.Name = "Label4"
		Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label4.Size = New System.Drawing.Size(106, 11)
		Me.Label4.TabIndex = 8
		Me.Label4.Text = "New Contact Name"
		'
		'frmInput
		'
		Me.frmInput.BackColor = System.Drawing.SystemColors.Control
		Me.frmInput.Controls.Add(Me.cmdExit)
		Me.frmInput.Controls.Add(Me.cmdProceed)
		Me.frmInput.Controls.Add(Me.txtInOldContactID)
		Me.frmInput.Controls.Add(Me.txtNewContactID)
		Me.frmInput.Controls.Add(Me.txtInvoiceNo)
		Me.frmInput.Controls.Add(Me.Label11)
		Me.frmInput.Controls.Add(Me.Label3)
		Me.frmInput.Controls.Add(Me.Label2)
		Me.frmInput.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.frmInput.ForeColor = System.Drawing.SystemColors.ControlText
		Me.frmInput.Location = New System.Drawing.Point(10, 9)
		Me.frmInput.Name = "frmInput"
		Me.frmInput.Padding = New System.Windows.Forms.Padding(0)
		Me.frmInput.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.frmInput.Size = New System.Drawing.Size(484, 106)
		Me.frmInput.TabIndex = 4
		Me.frmInput.TabStop = False
		Me.frmInput.Text = "Select Invoice or Contact and New Contact"
		'
		'cmdExit
		'
		Me.cmdExit.Location = New System.Drawing.Point(411, 74)
		Me.cmdExit.Name = "cmdExit"
		Me.cmdExit.Size = New System.Drawing.Size(66, 23)
		Me.cmdExit.TabIndex = 25
		Me.cmdExit.Text = "Exit"
		'
		'cmdProceed
		'
		Me.cmdProceed.Location = New System.Drawing.Point(266, 74)
		Me.cmdProceed.Name = "cmdProceed"
		Me.cmdProceed.Size = New System.Drawing.Size(136, 23)
		Me.cmdProceed.TabIndex = 24
		Me.cmdProceed.Text = "Proceed to Confirmation"
		'
		'txtInOldContactID
		'
		Me.txtInOldContactID.AcceptsReturn = True
		Me.txtInOldContactID.BackColor = System.Drawing.SystemColors.Window
		Me.txtInOldContactID.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtInOldContactID.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtInOldContactID.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtInOldContactID.Location = New System.Drawing.Point(342, 23)
		Me.txtInOldContactID.MaxLength = 0
		Me.txtInOldContactID.Name = "txtInOldContactID"
		Me.txtInOldContactID.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtInOldContactID.Size = New System.Drawing.Size(52, 20)
		Me.txtInOldContactID.TabIndex = 1
		Me.txtInOldContactID.Text = "txtInOldContactID"
		'
		'txtNewContactID
		'
		Me.txtNewContactID.AcceptsReturn = True
		Me.txtNewContactID.BackColor = System.Drawing.SystemColors.Window
		Me.txtNewContactID.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtNewContactID.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtNewContactID.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtNewContactID.Location = New System.Drawing.Point(195, 48)
		Me.txtNewContactID.MaxLength = 0
		Me.txtNewContactID.Name = "txtNewContactID"
		Me.txtNewContactID.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtNewContactID.Size = New System.Drawing.Size(78, 20)
		Me.txtNewContactID.TabIndex = 2
		Me.txtNewContactID.Text = "txtNewContactID"
		'
		'txtInvoiceNo
		'
		Me.txtInvoiceNo.AcceptsReturn = True
		Me.txtInvoiceNo.BackColor = System.Drawing.SystemColors.Window
		Me.txtInvoiceNo.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtInvoiceNo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtInvoiceNo.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtInvoiceNo.Location = New System.Drawing.Point(126, 22)
		Me.txtInvoiceNo.MaxLength = 0
		Me.txtInvoiceNo.Name = "txtInvoiceNo"
		Me.txtInvoiceNo.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtInvoiceNo.Size = New System.Drawing.Size(54, 20)
		Me.txtInvoiceNo.TabIndex = 0
		Me.txtInvoiceNo.Text = "txtInvoiceNo"
		'
		'Label11
		'
		Me.Label11.BackColor = System.Drawing.SystemColors.Control
		Me.Label11.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label11.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label11.Location = New System.Drawing.Point(189, 25)
		Me.Label11.Name = "Label11"
		Me.Label11.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label11.Size = New System.Drawing.Size(148, 16)
		Me.Label11.TabIndex = 23
		Me.Label11.Text = "OR all invoices for Contact ID"
		Me.Label11.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'Label3
		'
		Me.Label3.BackColor = System.Drawing.SystemColors.Control
		Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label3.Location = New System.Drawing.Point(72, 50)
		Me.Label3.Name = "Label3"
		Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label3.Size = New System.Drawing.Size(120, 15)
		Me.Label3.TabIndex = 7
		Me.Label3.Text = "Migrate To Contact ID"
		Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'Label2
		'
		Me.Label2.BackColor = System.Drawing.SystemColors.Control
		Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label2.Location = New System.Drawing.Point(18, 25)
		Me.Label2.Name = "Label2"
		Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label2.Size = New System.Drawing.Size(102, 16)
		Me.Label2.TabIndex = 6
		Me.Label2.Text = "Migrating Invoice ID"
		'
		'InvoiceMigrationForm
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.AutoSize = True
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ClientSize = New System.Drawing.Size(510, 364)
		Me.Controls.Add(Me.frmConfirm)
		Me.Controls.Add(Me.frmInput)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.HelpButton = True
		Me.Location = New System.Drawing.Point(4, 23)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "InvoiceMigrationForm"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowIcon = False
		Me.ShowInTaskbar = False
		Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "Transfer Invoices & Payments"
		Me.frmConfirm.ResumeLayout(False)
		Me.frmConfirm.PerformLayout()
		Me.frmInput.ResumeLayout(False)
		Me.frmInput.PerformLayout()
		Me.ResumeLayout(False)

	End Sub
#End Region 
End Class
