<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CreditCardForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim Appearance17 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.cboTransType = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtAmount = New System.Windows.Forms.TextBox()
        Me.txtSalesTax = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cmdExit = New System.Windows.Forms.Button()
        Me.cmdProcess = New System.Windows.Forms.Button()
        Me.cmdLoadTestData = New System.Windows.Forms.Button()
        Me.txtDescription = New System.Windows.Forms.TextBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.txtPONumber = New System.Windows.Forms.TextBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.cboCCType = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.txtSecurityCode = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.chkPresent = New System.Windows.Forms.CheckBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.cboExpYear = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.cboExpMonth = New System.Windows.Forms.ComboBox()
        Me.txtCCNumber = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.fraAddress = New System.Windows.Forms.GroupBox()
        Me.txtEMail = New System.Windows.Forms.TextBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.txtFax = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.txtState = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.txtCity = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.txtCountry = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.txtPhone = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.txtCompanyName = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.txtZip = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtAddress = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtName = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.fraResults = New System.Windows.Forms.GroupBox()
        Me.txtSecurityCodeMatch = New System.Windows.Forms.TextBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.txtAVSZip = New System.Windows.Forms.TextBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.txtAVSStreet = New System.Windows.Forms.TextBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.txtAuthCode = New System.Windows.Forms.TextBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.txtTransID = New System.Windows.Forms.TextBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.txtMessage = New System.Windows.Forms.TextBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        CType(Me.cboCCType, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraAddress.SuspendLayout()
        Me.fraResults.SuspendLayout()
        Me.SuspendLayout()
        '
        'cboTransType
        '
        Me.cboTransType.FormattingEnabled = True
        Me.cboTransType.Items.AddRange(New Object() {"Charge", "Authorization", "Refund"})
        Me.cboTransType.Location = New System.Drawing.Point(155, 12)
        Me.cboTransType.Name = "cboTransType"
        Me.cboTransType.Size = New System.Drawing.Size(166, 21)
        Me.cboTransType.TabIndex = 0
        Me.cboTransType.Text = "Charge"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(58, 14)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(90, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Transaction Type"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(9, 42)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(147, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Total Charge/Refund Amount"
        '
        'txtAmount
        '
        Me.txtAmount.Location = New System.Drawing.Point(155, 39)
        Me.txtAmount.Name = "txtAmount"
        Me.txtAmount.Size = New System.Drawing.Size(70, 20)
        Me.txtAmount.TabIndex = 1
        Me.txtAmount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtSalesTax
        '
        Me.txtSalesTax.Location = New System.Drawing.Point(371, 39)
        Me.txtSalesTax.Name = "txtSalesTax"
        Me.txtSalesTax.Size = New System.Drawing.Size(58, 20)
        Me.txtSalesTax.TabIndex = 2
        Me.txtSalesTax.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(234, 42)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(131, 13)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Sales Tax (already in total)"
        '
        'cmdExit
        '
        Me.cmdExit.BackColor = System.Drawing.SystemColors.Control
        Me.cmdExit.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdExit.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdExit.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdExit.Location = New System.Drawing.Point(327, 430)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdExit.Size = New System.Drawing.Size(67, 25)
        Me.cmdExit.TabIndex = 7
        Me.cmdExit.Text = "&Exit"
        Me.cmdExit.UseVisualStyleBackColor = True
        '
        'cmdProcess
        '
        Me.cmdProcess.BackColor = System.Drawing.SystemColors.Control
        Me.cmdProcess.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdProcess.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProcess.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdProcess.Location = New System.Drawing.Point(159, 430)
        Me.cmdProcess.Name = "cmdProcess"
        Me.cmdProcess.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdProcess.Size = New System.Drawing.Size(133, 25)
        Me.cmdProcess.TabIndex = 6
        Me.cmdProcess.Text = "&Process Transaction"
        Me.cmdProcess.UseVisualStyleBackColor = True
        '
        'cmdLoadTestData
        '
        Me.cmdLoadTestData.BackColor = System.Drawing.SystemColors.Control
        Me.cmdLoadTestData.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdLoadTestData.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdLoadTestData.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdLoadTestData.Location = New System.Drawing.Point(28, 430)
        Me.cmdLoadTestData.Name = "cmdLoadTestData"
        Me.cmdLoadTestData.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdLoadTestData.Size = New System.Drawing.Size(93, 25)
        Me.cmdLoadTestData.TabIndex = 5
        Me.cmdLoadTestData.Text = "Load Test Data"
        Me.cmdLoadTestData.UseVisualStyleBackColor = True
        Me.cmdLoadTestData.Visible = False
        '
        'txtDescription
        '
        Me.txtDescription.Location = New System.Drawing.Point(106, 89)
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.Size = New System.Drawing.Size(323, 20)
        Me.txtDescription.TabIndex = 4
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(17, 92)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(89, 13)
        Me.Label19.TabIndex = 52
        Me.Label19.Text = "Order Description"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtPONumber
        '
        Me.txtPONumber.Location = New System.Drawing.Point(155, 63)
        Me.txtPONumber.Name = "txtPONumber"
        Me.txtPONumber.Size = New System.Drawing.Size(274, 20)
        Me.txtPONumber.TabIndex = 3
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(2, 66)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(150, 13)
        Me.Label20.TabIndex = 50
        Me.Label20.Text = "Order Purchase Order Number"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.cboCCType)
        Me.GroupBox1.Controls.Add(Me.Label21)
        Me.GroupBox1.Controls.Add(Me.txtSecurityCode)
        Me.GroupBox1.Controls.Add(Me.Label12)
        Me.GroupBox1.Controls.Add(Me.Label10)
        Me.GroupBox1.Controls.Add(Me.chkPresent)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.cboExpYear)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.cboExpMonth)
        Me.GroupBox1.Controls.Add(Me.txtCCNumber)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 115)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(463, 101)
        Me.GroupBox1.TabIndex = 56
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Card Information"
        '
        'cboCCType
        '
        Appearance17.BackColor = System.Drawing.Color.White
        Me.cboCCType.Appearance = Appearance17
        Me.cboCCType.CheckedListSettings.CheckStateMember = ""
        Me.cboCCType.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.cboCCType.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Me.cboCCType.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.cboCCType.DisplayLayout.MaxColScrollRegions = 1
        Me.cboCCType.DisplayLayout.MaxRowScrollRegions = 1
        Me.cboCCType.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.cboCCType.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.cboCCType.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.cboCCType.DisplayLayout.Override.CellPadding = 0
        Me.cboCCType.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.cboCCType.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Me.cboCCType.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Me.cboCCType.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.cboCCType.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.cboCCType.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.cboCCType.DropDownStyle = Infragistics.Win.UltraWinGrid.UltraComboStyle.DropDownList
        Me.cboCCType.Location = New System.Drawing.Point(91, 15)
        Me.cboCCType.MaxLength = 0
        Me.cboCCType.Name = "cboCCType"
        Me.cboCCType.Size = New System.Drawing.Size(286, 22)
        Me.cboCCType.TabIndex = 106
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(29, 21)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(56, 13)
        Me.Label21.TabIndex = 67
        Me.Label21.Text = "Card Type"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtSecurityCode
        '
        Me.txtSecurityCode.Location = New System.Drawing.Point(321, 46)
        Me.txtSecurityCode.Name = "txtSecurityCode"
        Me.txtSecurityCode.Size = New System.Drawing.Size(56, 20)
        Me.txtSecurityCode.TabIndex = 2
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(248, 49)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(73, 13)
        Me.Label12.TabIndex = 64
        Me.Label12.Text = "Security Code"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(275, 72)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(78, 13)
        Me.Label10.TabIndex = 5
        Me.Label10.Text = "Card is Present"
        '
        'chkPresent
        '
        Me.chkPresent.AutoSize = True
        Me.chkPresent.Location = New System.Drawing.Point(254, 71)
        Me.chkPresent.Name = "chkPresent"
        Me.chkPresent.Size = New System.Drawing.Size(15, 14)
        Me.chkPresent.TabIndex = 62
        Me.chkPresent.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(140, 72)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(12, 13)
        Me.Label7.TabIndex = 61
        Me.Label7.Text = "/"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cboExpYear
        '
        Me.cboExpYear.FormattingEnabled = True
        Me.cboExpYear.Items.AddRange(New Object() {"2012", "2013", "2014", "2015", "2016", "2017", "2018", "2019", "2020", "2021", "2022", "2023", "2024", "2025", "2026", "2027", "2028", "2029"})
        Me.cboExpYear.Location = New System.Drawing.Point(158, 69)
        Me.cboExpYear.Name = "cboExpYear"
        Me.cboExpYear.Size = New System.Drawing.Size(66, 21)
        Me.cboExpYear.TabIndex = 4
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(5, 72)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(79, 13)
        Me.Label6.TabIndex = 59
        Me.Label6.Text = "Expiration Date"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cboExpMonth
        '
        Me.cboExpMonth.FormattingEnabled = True
        Me.cboExpMonth.Items.AddRange(New Object() {"01", "02", "03", "04", "05", "06", "07", "08", "09", "10", "11", "12"})
        Me.cboExpMonth.Location = New System.Drawing.Point(91, 69)
        Me.cboExpMonth.Name = "cboExpMonth"
        Me.cboExpMonth.Size = New System.Drawing.Size(46, 21)
        Me.cboExpMonth.TabIndex = 3
        '
        'txtCCNumber
        '
        Me.txtCCNumber.Location = New System.Drawing.Point(91, 43)
        Me.txtCCNumber.Name = "txtCCNumber"
        Me.txtCCNumber.Size = New System.Drawing.Size(151, 20)
        Me.txtCCNumber.TabIndex = 1
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(15, 46)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(69, 13)
        Me.Label4.TabIndex = 56
        Me.Label4.Text = "Card Number"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'fraAddress
        '
        Me.fraAddress.Controls.Add(Me.txtEMail)
        Me.fraAddress.Controls.Add(Me.Label18)
        Me.fraAddress.Controls.Add(Me.txtFax)
        Me.fraAddress.Controls.Add(Me.Label17)
        Me.fraAddress.Controls.Add(Me.txtState)
        Me.fraAddress.Controls.Add(Me.Label16)
        Me.fraAddress.Controls.Add(Me.txtCity)
        Me.fraAddress.Controls.Add(Me.Label15)
        Me.fraAddress.Controls.Add(Me.txtCountry)
        Me.fraAddress.Controls.Add(Me.Label14)
        Me.fraAddress.Controls.Add(Me.txtPhone)
        Me.fraAddress.Controls.Add(Me.Label13)
        Me.fraAddress.Controls.Add(Me.txtCompanyName)
        Me.fraAddress.Controls.Add(Me.Label11)
        Me.fraAddress.Controls.Add(Me.txtZip)
        Me.fraAddress.Controls.Add(Me.Label9)
        Me.fraAddress.Controls.Add(Me.txtAddress)
        Me.fraAddress.Controls.Add(Me.Label8)
        Me.fraAddress.Controls.Add(Me.txtName)
        Me.fraAddress.Controls.Add(Me.Label5)
        Me.fraAddress.Location = New System.Drawing.Point(12, 222)
        Me.fraAddress.Name = "fraAddress"
        Me.fraAddress.Size = New System.Drawing.Size(463, 204)
        Me.fraAddress.TabIndex = 57
        Me.fraAddress.TabStop = False
        Me.fraAddress.Text = "Card Name && Address Information"
        '
        'txtEMail
        '
        Me.txtEMail.Location = New System.Drawing.Point(118, 174)
        Me.txtEMail.Name = "txtEMail"
        Me.txtEMail.Size = New System.Drawing.Size(255, 20)
        Me.txtEMail.TabIndex = 9
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(36, 177)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(74, 13)
        Me.Label18.TabIndex = 68
        Me.Label18.Text = "EMail Address"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtFax
        '
        Me.txtFax.Location = New System.Drawing.Point(257, 146)
        Me.txtFax.Name = "txtFax"
        Me.txtFax.Size = New System.Drawing.Size(116, 20)
        Me.txtFax.TabIndex = 8
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(227, 149)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(24, 13)
        Me.Label17.TabIndex = 66
        Me.Label17.Text = "Fax"
        '
        'txtState
        '
        Me.txtState.Location = New System.Drawing.Point(285, 95)
        Me.txtState.Name = "txtState"
        Me.txtState.Size = New System.Drawing.Size(88, 20)
        Me.txtState.TabIndex = 4
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(247, 98)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(32, 13)
        Me.Label16.TabIndex = 64
        Me.Label16.Text = "State"
        '
        'txtCity
        '
        Me.txtCity.Location = New System.Drawing.Point(118, 95)
        Me.txtCity.Name = "txtCity"
        Me.txtCity.Size = New System.Drawing.Size(115, 20)
        Me.txtCity.TabIndex = 3
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(62, 98)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(49, 13)
        Me.Label15.TabIndex = 62
        Me.Label15.Text = "Card City"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtCountry
        '
        Me.txtCountry.Location = New System.Drawing.Point(257, 121)
        Me.txtCountry.Name = "txtCountry"
        Me.txtCountry.Size = New System.Drawing.Size(116, 20)
        Me.txtCountry.TabIndex = 6
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(212, 123)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(43, 13)
        Me.Label14.TabIndex = 60
        Me.Label14.Text = "Country"
        '
        'txtPhone
        '
        Me.txtPhone.Location = New System.Drawing.Point(118, 146)
        Me.txtPhone.Name = "txtPhone"
        Me.txtPhone.Size = New System.Drawing.Size(103, 20)
        Me.txtPhone.TabIndex = 7
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(32, 149)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(78, 13)
        Me.Label13.TabIndex = 58
        Me.Label13.Text = "Phone Number"
        '
        'txtCompanyName
        '
        Me.txtCompanyName.Location = New System.Drawing.Point(118, 45)
        Me.txtCompanyName.Name = "txtCompanyName"
        Me.txtCompanyName.Size = New System.Drawing.Size(255, 20)
        Me.txtCompanyName.TabIndex = 1
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(29, 48)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(82, 13)
        Me.Label11.TabIndex = 56
        Me.Label11.Text = "Company Name"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtZip
        '
        Me.txtZip.Location = New System.Drawing.Point(118, 120)
        Me.txtZip.Name = "txtZip"
        Me.txtZip.Size = New System.Drawing.Size(88, 20)
        Me.txtZip.TabIndex = 5
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(61, 123)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(50, 13)
        Me.Label9.TabIndex = 54
        Me.Label9.Text = "Zip Code"
        '
        'txtAddress
        '
        Me.txtAddress.Location = New System.Drawing.Point(118, 71)
        Me.txtAddress.Name = "txtAddress"
        Me.txtAddress.Size = New System.Drawing.Size(255, 20)
        Me.txtAddress.TabIndex = 2
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(41, 74)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(70, 13)
        Me.Label8.TabIndex = 52
        Me.Label8.Text = "Card Address"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtName
        '
        Me.txtName.Location = New System.Drawing.Point(118, 19)
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(255, 20)
        Me.txtName.TabIndex = 0
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(36, 22)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(75, 13)
        Me.Label5.TabIndex = 50
        Me.Label5.Text = "Name on Card"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'fraResults
        '
        Me.fraResults.Controls.Add(Me.txtSecurityCodeMatch)
        Me.fraResults.Controls.Add(Me.Label27)
        Me.fraResults.Controls.Add(Me.txtAVSZip)
        Me.fraResults.Controls.Add(Me.Label25)
        Me.fraResults.Controls.Add(Me.txtAVSStreet)
        Me.fraResults.Controls.Add(Me.Label26)
        Me.fraResults.Controls.Add(Me.txtAuthCode)
        Me.fraResults.Controls.Add(Me.Label22)
        Me.fraResults.Controls.Add(Me.txtTransID)
        Me.fraResults.Controls.Add(Me.Label23)
        Me.fraResults.Controls.Add(Me.txtMessage)
        Me.fraResults.Controls.Add(Me.Label24)
        Me.fraResults.Location = New System.Drawing.Point(12, 461)
        Me.fraResults.Name = "fraResults"
        Me.fraResults.Size = New System.Drawing.Size(463, 94)
        Me.fraResults.TabIndex = 58
        Me.fraResults.TabStop = False
        Me.fraResults.Text = "Processing Results"
        '
        'txtSecurityCodeMatch
        '
        Me.txtSecurityCodeMatch.Location = New System.Drawing.Point(385, 64)
        Me.txtSecurityCodeMatch.Name = "txtSecurityCodeMatch"
        Me.txtSecurityCodeMatch.ReadOnly = True
        Me.txtSecurityCodeMatch.Size = New System.Drawing.Size(74, 20)
        Me.txtSecurityCodeMatch.TabIndex = 77
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(274, 69)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(105, 13)
        Me.Label27.TabIndex = 76
        Me.Label27.Text = "Security Code match"
        '
        'txtAVSZip
        '
        Me.txtAVSZip.Location = New System.Drawing.Point(199, 64)
        Me.txtAVSZip.Name = "txtAVSZip"
        Me.txtAVSZip.ReadOnly = True
        Me.txtAVSZip.Size = New System.Drawing.Size(74, 20)
        Me.txtAVSZip.TabIndex = 75
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(145, 69)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(46, 13)
        Me.Label25.TabIndex = 74
        Me.Label25.Text = "AVS Zip"
        '
        'txtAVSStreet
        '
        Me.txtAVSStreet.Location = New System.Drawing.Point(73, 64)
        Me.txtAVSStreet.Name = "txtAVSStreet"
        Me.txtAVSStreet.ReadOnly = True
        Me.txtAVSStreet.Size = New System.Drawing.Size(73, 20)
        Me.txtAVSStreet.TabIndex = 73
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(8, 67)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(59, 13)
        Me.Label26.TabIndex = 72
        Me.Label26.Text = "AVS Street"
        Me.Label26.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtAuthCode
        '
        Me.txtAuthCode.Location = New System.Drawing.Point(315, 40)
        Me.txtAuthCode.Name = "txtAuthCode"
        Me.txtAuthCode.ReadOnly = True
        Me.txtAuthCode.Size = New System.Drawing.Size(144, 20)
        Me.txtAuthCode.TabIndex = 71
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(213, 43)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(96, 13)
        Me.Label22.TabIndex = 70
        Me.Label22.Text = "Authorization Code"
        '
        'txtTransID
        '
        Me.txtTransID.Location = New System.Drawing.Point(91, 40)
        Me.txtTransID.Name = "txtTransID"
        Me.txtTransID.ReadOnly = True
        Me.txtTransID.Size = New System.Drawing.Size(116, 20)
        Me.txtTransID.TabIndex = 69
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(9, 43)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(77, 13)
        Me.Label23.TabIndex = 68
        Me.Label23.Text = "Transaction ID"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtMessage
        '
        Me.txtMessage.Location = New System.Drawing.Point(91, 18)
        Me.txtMessage.Name = "txtMessage"
        Me.txtMessage.ReadOnly = True
        Me.txtMessage.Size = New System.Drawing.Size(368, 20)
        Me.txtMessage.TabIndex = 0
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(8, 21)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(78, 13)
        Me.Label24.TabIndex = 66
        Me.Label24.Text = "Process Result"
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'CreditCardForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(499, 559)
        Me.Controls.Add(Me.fraResults)
        Me.Controls.Add(Me.fraAddress)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.txtDescription)
        Me.Controls.Add(Me.Label19)
        Me.Controls.Add(Me.txtPONumber)
        Me.Controls.Add(Me.Label20)
        Me.Controls.Add(Me.cmdLoadTestData)
        Me.Controls.Add(Me.cmdProcess)
        Me.Controls.Add(Me.cmdExit)
        Me.Controls.Add(Me.txtSalesTax)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtAmount)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cboTransType)
        Me.Name = "CreditCardForm"
        Me.Text = "Credit Card Processing"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.cboCCType, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraAddress.ResumeLayout(False)
        Me.fraAddress.PerformLayout()
        Me.fraResults.ResumeLayout(False)
        Me.fraResults.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cboTransType As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtAmount As System.Windows.Forms.TextBox
    Friend WithEvents txtSalesTax As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents cmdExit As System.Windows.Forms.Button
    Public WithEvents cmdProcess As System.Windows.Forms.Button
    Public WithEvents cmdLoadTestData As System.Windows.Forms.Button
    Friend WithEvents txtDescription As System.Windows.Forms.TextBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents txtPONumber As System.Windows.Forms.TextBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents txtSecurityCode As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents chkPresent As System.Windows.Forms.CheckBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents cboExpYear As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents cboExpMonth As System.Windows.Forms.ComboBox
    Friend WithEvents txtCCNumber As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents fraAddress As System.Windows.Forms.GroupBox
    Friend WithEvents txtEMail As System.Windows.Forms.TextBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents txtFax As System.Windows.Forms.TextBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents txtState As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents txtCity As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents txtCountry As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents txtPhone As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents txtCompanyName As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents txtZip As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtAddress As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents fraResults As System.Windows.Forms.GroupBox
    Friend WithEvents txtSecurityCodeMatch As System.Windows.Forms.TextBox
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents txtAVSZip As System.Windows.Forms.TextBox
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents txtAVSStreet As System.Windows.Forms.TextBox
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents txtAuthCode As System.Windows.Forms.TextBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents txtTransID As System.Windows.Forms.TextBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents txtMessage As System.Windows.Forms.TextBox
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents cboCCType As Infragistics.Win.UltraWinGrid.UltraCombo
End Class
