<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class DORLEDEX_SplitEditor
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
        Dim Appearance19 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance21 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ColScrollRegion19 As Infragistics.Win.UltraWinGrid.ColScrollRegion = New Infragistics.Win.UltraWinGrid.ColScrollRegion(0)
        Dim ColScrollRegion20 As Infragistics.Win.UltraWinGrid.ColScrollRegion = New Infragistics.Win.UltraWinGrid.ColScrollRegion(0)
        Dim ColScrollRegion21 As Infragistics.Win.UltraWinGrid.ColScrollRegion = New Infragistics.Win.UltraWinGrid.ColScrollRegion(0)
        Dim ColScrollRegion22 As Infragistics.Win.UltraWinGrid.ColScrollRegion = New Infragistics.Win.UltraWinGrid.ColScrollRegion(726)
        Dim ColScrollRegion23 As Infragistics.Win.UltraWinGrid.ColScrollRegion = New Infragistics.Win.UltraWinGrid.ColScrollRegion(-46)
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
        Me.frmType = New System.Windows.Forms.GroupBox()
        Me.chkDeactivated = New System.Windows.Forms.CheckBox()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cboType = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.cmdEdit = New System.Windows.Forms.Button()
        Me.cmdSave = New System.Windows.Forms.Button()
        Me.txtType = New System.Windows.Forms.TextBox()
        Me.txtDescription = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.frmSubType = New System.Windows.Forms.GroupBox()
        Me.chkDeactivatedST = New System.Windows.Forms.CheckBox()
        Me.txtSplitID = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cmdCancelST = New System.Windows.Forms.Button()
        Me.cboTypeST = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.cmdEditST = New System.Windows.Forms.Button()
        Me.cmdSaveST = New System.Windows.Forms.Button()
        Me.txtTypeST = New System.Windows.Forms.TextBox()
        Me.txtDescriptionST = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.frmSplits = New System.Windows.Forms.GroupBox()
        Me.txtPctTotal = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.cmdSplitSave = New System.Windows.Forms.Button()
        Me.ug2 = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.udropProduct = New Infragistics.Win.UltraWinGrid.UltraDropDown()
        Me.udropClass = New Infragistics.Win.UltraWinGrid.UltraDropDown()
        Me.udropType = New Infragistics.Win.UltraWinGrid.UltraDropDown()
        Me.udropSubType = New Infragistics.Win.UltraWinGrid.UltraDropDown()
        Me.cmdExit = New System.Windows.Forms.Button()
        Me.cmdDonationXML = New System.Windows.Forms.Button()
        Me.frmType.SuspendLayout()
        CType(Me.cboType, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.frmSubType.SuspendLayout()
        CType(Me.cboTypeST, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.frmSplits.SuspendLayout()
        CType(Me.ug2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.udropProduct, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.udropClass, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.udropType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.udropSubType, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'frmType
        '
        Me.frmType.Controls.Add(Me.chkDeactivated)
        Me.frmType.Controls.Add(Me.cmdCancel)
        Me.frmType.Controls.Add(Me.cboType)
        Me.frmType.Controls.Add(Me.cmdEdit)
        Me.frmType.Controls.Add(Me.cmdSave)
        Me.frmType.Controls.Add(Me.txtType)
        Me.frmType.Controls.Add(Me.txtDescription)
        Me.frmType.Controls.Add(Me.Label5)
        Me.frmType.Controls.Add(Me.Label4)
        Me.frmType.Location = New System.Drawing.Point(10, 10)
        Me.frmType.Name = "frmType"
        Me.frmType.Size = New System.Drawing.Size(745, 69)
        Me.frmType.TabIndex = 178
        Me.frmType.TabStop = False
        '
        'chkDeactivated
        '
        Me.chkDeactivated.AutoSize = True
        Me.chkDeactivated.Location = New System.Drawing.Point(491, 43)
        Me.chkDeactivated.Name = "chkDeactivated"
        Me.chkDeactivated.Size = New System.Drawing.Size(84, 17)
        Me.chkDeactivated.TabIndex = 184
        Me.chkDeactivated.Text = "Deactivated"
        Me.chkDeactivated.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(651, 39)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(59, 23)
        Me.cmdCancel.TabIndex = 180
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.Visible = False
        '
        'cboType
        '
        Appearance17.BackColor = System.Drawing.Color.White
        Me.cboType.Appearance = Appearance17
        Me.cboType.CheckedListSettings.CheckStateMember = ""
        Me.cboType.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.cboType.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Me.cboType.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.cboType.DisplayLayout.MaxColScrollRegions = 1
        Me.cboType.DisplayLayout.MaxRowScrollRegions = 1
        Me.cboType.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.cboType.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.cboType.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect
        Me.cboType.DisplayLayout.Override.CellPadding = 0
        Me.cboType.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortSingle
        Me.cboType.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.Standard
        Me.cboType.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Me.cboType.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.cboType.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.cboType.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.cboType.DropDownStyle = Infragistics.Win.UltraWinGrid.UltraComboStyle.DropDownList
        Me.cboType.LimitToList = True
        Me.cboType.Location = New System.Drawing.Point(67, 13)
        Me.cboType.MaxLength = 15
        Me.cboType.Name = "cboType"
        Me.cboType.Size = New System.Drawing.Size(156, 22)
        Me.cboType.TabIndex = 176
        '
        'cmdEdit
        '
        Me.cmdEdit.Location = New System.Drawing.Point(716, 39)
        Me.cmdEdit.Name = "cmdEdit"
        Me.cmdEdit.Size = New System.Drawing.Size(59, 23)
        Me.cmdEdit.TabIndex = 42
        Me.cmdEdit.Text = "Edit"
        Me.cmdEdit.Visible = False
        '
        'cmdSave
        '
        Me.cmdSave.Location = New System.Drawing.Point(586, 39)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(59, 23)
        Me.cmdSave.TabIndex = 38
        Me.cmdSave.Text = "Save"
        Me.cmdSave.Visible = False
        '
        'txtType
        '
        Me.txtType.AcceptsReturn = True
        Me.txtType.BackColor = System.Drawing.SystemColors.Window
        Me.txtType.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtType.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtType.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtType.Location = New System.Drawing.Point(67, 0)
        Me.txtType.MaxLength = 0
        Me.txtType.Name = "txtType"
        Me.txtType.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtType.Size = New System.Drawing.Size(156, 20)
        Me.txtType.TabIndex = 4
        Me.txtType.Visible = False
        '
        'txtDescription
        '
        Me.txtDescription.AcceptsReturn = True
        Me.txtDescription.BackColor = System.Drawing.SystemColors.Window
        Me.txtDescription.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtDescription.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDescription.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDescription.Location = New System.Drawing.Point(67, 41)
        Me.txtDescription.MaxLength = 0
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtDescription.Size = New System.Drawing.Size(418, 20)
        Me.txtDescription.TabIndex = 3
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(1, 44)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(60, 13)
        Me.Label5.TabIndex = 2
        Me.Label5.Text = "Description"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(33, 17)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(31, 13)
        Me.Label4.TabIndex = 1
        Me.Label4.Text = "Type"
        '
        'frmSubType
        '
        Me.frmSubType.Controls.Add(Me.chkDeactivatedST)
        Me.frmSubType.Controls.Add(Me.txtSplitID)
        Me.frmSubType.Controls.Add(Me.Label3)
        Me.frmSubType.Controls.Add(Me.cmdCancelST)
        Me.frmSubType.Controls.Add(Me.cboTypeST)
        Me.frmSubType.Controls.Add(Me.cmdEditST)
        Me.frmSubType.Controls.Add(Me.cmdSaveST)
        Me.frmSubType.Controls.Add(Me.txtTypeST)
        Me.frmSubType.Controls.Add(Me.txtDescriptionST)
        Me.frmSubType.Controls.Add(Me.Label1)
        Me.frmSubType.Controls.Add(Me.Label2)
        Me.frmSubType.Location = New System.Drawing.Point(10, 98)
        Me.frmSubType.Name = "frmSubType"
        Me.frmSubType.Size = New System.Drawing.Size(745, 93)
        Me.frmSubType.TabIndex = 179
        Me.frmSubType.TabStop = False
        '
        'chkDeactivatedST
        '
        Me.chkDeactivatedST.AutoSize = True
        Me.chkDeactivatedST.Location = New System.Drawing.Point(491, 43)
        Me.chkDeactivatedST.Name = "chkDeactivatedST"
        Me.chkDeactivatedST.Size = New System.Drawing.Size(84, 17)
        Me.chkDeactivatedST.TabIndex = 183
        Me.chkDeactivatedST.Text = "Deactivated"
        Me.chkDeactivatedST.UseVisualStyleBackColor = True
        '
        'txtSplitID
        '
        Me.txtSplitID.AcceptsReturn = True
        Me.txtSplitID.BackColor = System.Drawing.SystemColors.Window
        Me.txtSplitID.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtSplitID.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSplitID.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtSplitID.Location = New System.Drawing.Point(67, 67)
        Me.txtSplitID.MaxLength = 0
        Me.txtSplitID.Name = "txtSplitID"
        Me.txtSplitID.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtSplitID.Size = New System.Drawing.Size(156, 20)
        Me.txtSplitID.TabIndex = 182
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(1, 70)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(41, 13)
        Me.Label3.TabIndex = 181
        Me.Label3.Text = "Split ID"
        '
        'cmdCancelST
        '
        Me.cmdCancelST.Location = New System.Drawing.Point(651, 47)
        Me.cmdCancelST.Name = "cmdCancelST"
        Me.cmdCancelST.Size = New System.Drawing.Size(59, 23)
        Me.cmdCancelST.TabIndex = 180
        Me.cmdCancelST.Text = "Cancel"
        Me.cmdCancelST.Visible = False
        '
        'cboTypeST
        '
        Appearance19.BackColor = System.Drawing.Color.White
        Me.cboTypeST.Appearance = Appearance19
        Me.cboTypeST.CheckedListSettings.CheckStateMember = ""
        Me.cboTypeST.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.cboTypeST.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Me.cboTypeST.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.cboTypeST.DisplayLayout.MaxColScrollRegions = 1
        Me.cboTypeST.DisplayLayout.MaxRowScrollRegions = 1
        Me.cboTypeST.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.cboTypeST.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.cboTypeST.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect
        Me.cboTypeST.DisplayLayout.Override.CellPadding = 0
        Me.cboTypeST.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortSingle
        Me.cboTypeST.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.Standard
        Me.cboTypeST.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Me.cboTypeST.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.cboTypeST.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.cboTypeST.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.cboTypeST.DropDownStyle = Infragistics.Win.UltraWinGrid.UltraComboStyle.DropDownList
        Me.cboTypeST.LimitToList = True
        Me.cboTypeST.Location = New System.Drawing.Point(67, 13)
        Me.cboTypeST.MaxLength = 15
        Me.cboTypeST.Name = "cboTypeST"
        Me.cboTypeST.Size = New System.Drawing.Size(156, 22)
        Me.cboTypeST.TabIndex = 176
        '
        'cmdEditST
        '
        Me.cmdEditST.Location = New System.Drawing.Point(716, 47)
        Me.cmdEditST.Name = "cmdEditST"
        Me.cmdEditST.Size = New System.Drawing.Size(59, 23)
        Me.cmdEditST.TabIndex = 42
        Me.cmdEditST.Text = "Edit"
        Me.cmdEditST.Visible = False
        '
        'cmdSaveST
        '
        Me.cmdSaveST.Location = New System.Drawing.Point(586, 47)
        Me.cmdSaveST.Name = "cmdSaveST"
        Me.cmdSaveST.Size = New System.Drawing.Size(59, 23)
        Me.cmdSaveST.TabIndex = 38
        Me.cmdSaveST.Text = "Save"
        Me.cmdSaveST.Visible = False
        '
        'txtTypeST
        '
        Me.txtTypeST.AcceptsReturn = True
        Me.txtTypeST.BackColor = System.Drawing.SystemColors.Window
        Me.txtTypeST.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtTypeST.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTypeST.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtTypeST.Location = New System.Drawing.Point(67, 0)
        Me.txtTypeST.MaxLength = 0
        Me.txtTypeST.Name = "txtTypeST"
        Me.txtTypeST.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtTypeST.Size = New System.Drawing.Size(156, 20)
        Me.txtTypeST.TabIndex = 4
        Me.txtTypeST.Visible = False
        '
        'txtDescriptionST
        '
        Me.txtDescriptionST.AcceptsReturn = True
        Me.txtDescriptionST.BackColor = System.Drawing.SystemColors.Window
        Me.txtDescriptionST.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtDescriptionST.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDescriptionST.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDescriptionST.Location = New System.Drawing.Point(67, 41)
        Me.txtDescriptionST.MaxLength = 0
        Me.txtDescriptionST.Name = "txtDescriptionST"
        Me.txtDescriptionST.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtDescriptionST.Size = New System.Drawing.Size(418, 20)
        Me.txtDescriptionST.TabIndex = 3
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(1, 44)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(60, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Description"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(11, 16)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(53, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Sub Type"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'frmSplits
        '
        Me.frmSplits.Controls.Add(Me.txtPctTotal)
        Me.frmSplits.Controls.Add(Me.Label6)
        Me.frmSplits.Controls.Add(Me.cmdSplitSave)
        Me.frmSplits.Controls.Add(Me.ug2)
        Me.frmSplits.Location = New System.Drawing.Point(10, 197)
        Me.frmSplits.Name = "frmSplits"
        Me.frmSplits.Size = New System.Drawing.Size(745, 261)
        Me.frmSplits.TabIndex = 180
        Me.frmSplits.TabStop = False
        Me.frmSplits.Text = "Splits"
        Me.frmSplits.Visible = False
        '
        'txtPctTotal
        '
        Me.txtPctTotal.AcceptsReturn = True
        Me.txtPctTotal.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtPctTotal.BackColor = System.Drawing.SystemColors.Window
        Me.txtPctTotal.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtPctTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPctTotal.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtPctTotal.Location = New System.Drawing.Point(303, 235)
        Me.txtPctTotal.MaxLength = 0
        Me.txtPctTotal.Name = "txtPctTotal"
        Me.txtPctTotal.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtPctTotal.Size = New System.Drawing.Size(66, 20)
        Me.txtPctTotal.TabIndex = 184
        '
        'Label6
        '
        Me.Label6.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(237, 238)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(50, 13)
        Me.Label6.TabIndex = 183
        Me.Label6.Text = "Pct Total"
        '
        'cmdSplitSave
        '
        Me.cmdSplitSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdSplitSave.Location = New System.Drawing.Point(475, 232)
        Me.cmdSplitSave.Name = "cmdSplitSave"
        Me.cmdSplitSave.Size = New System.Drawing.Size(59, 23)
        Me.cmdSplitSave.TabIndex = 90
        Me.cmdSplitSave.Text = "Save"
        '
        'ug2
        '
        Me.ug2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance21.BackColor = System.Drawing.SystemColors.Window
        Appearance21.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.ug2.DisplayLayout.Appearance = Appearance21
        Me.ug2.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.ug2.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Me.ug2.DisplayLayout.ColScrollRegions.Add(ColScrollRegion19)
        Me.ug2.DisplayLayout.ColScrollRegions.Add(ColScrollRegion20)
        Me.ug2.DisplayLayout.ColScrollRegions.Add(ColScrollRegion21)
        Me.ug2.DisplayLayout.ColScrollRegions.Add(ColScrollRegion22)
        Me.ug2.DisplayLayout.ColScrollRegions.Add(ColScrollRegion23)
        Appearance22.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance22.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance22.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance22.BorderColor = System.Drawing.SystemColors.Window
        Me.ug2.DisplayLayout.GroupByBox.Appearance = Appearance22
        Appearance23.ForeColor = System.Drawing.SystemColors.GrayText
        Me.ug2.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance23
        Me.ug2.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance24.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance24.BackColor2 = System.Drawing.SystemColors.Control
        Appearance24.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance24.ForeColor = System.Drawing.SystemColors.GrayText
        Me.ug2.DisplayLayout.GroupByBox.PromptAppearance = Appearance24
        Me.ug2.DisplayLayout.MaxColScrollRegions = 1
        Me.ug2.DisplayLayout.MaxRowScrollRegions = 1
        Appearance25.BackColor = System.Drawing.SystemColors.Window
        Appearance25.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ug2.DisplayLayout.Override.ActiveCellAppearance = Appearance25
        Me.ug2.DisplayLayout.Override.AllowColMoving = Infragistics.Win.UltraWinGrid.AllowColMoving.NotAllowed
        Me.ug2.DisplayLayout.Override.AllowColSwapping = Infragistics.Win.UltraWinGrid.AllowColSwapping.NotAllowed
        Me.ug2.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.ug2.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance26.BackColor = System.Drawing.SystemColors.Window
        Me.ug2.DisplayLayout.Override.CardAreaAppearance = Appearance26
        Appearance27.BorderColor = System.Drawing.Color.Silver
        Appearance27.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.ug2.DisplayLayout.Override.CellAppearance = Appearance27
        Me.ug2.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.ug2.DisplayLayout.Override.CellPadding = 0
        Appearance28.BackColor = System.Drawing.SystemColors.Control
        Appearance28.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance28.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance28.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance28.BorderColor = System.Drawing.SystemColors.Window
        Me.ug2.DisplayLayout.Override.GroupByRowAppearance = Appearance28
        Appearance29.TextHAlignAsString = "Left"
        Me.ug2.DisplayLayout.Override.HeaderAppearance = Appearance29
        Me.ug2.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance30.BackColor = System.Drawing.SystemColors.Window
        Appearance30.BorderColor = System.Drawing.Color.Silver
        Me.ug2.DisplayLayout.Override.RowAppearance = Appearance30
        Me.ug2.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Me.ug2.DisplayLayout.Override.SelectTypeCell = Infragistics.Win.UltraWinGrid.SelectType.[Single]
        Me.ug2.DisplayLayout.Override.SelectTypeCol = Infragistics.Win.UltraWinGrid.SelectType.None
        Me.ug2.DisplayLayout.Override.SelectTypeRow = Infragistics.Win.UltraWinGrid.SelectType.None
        Me.ug2.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.ug2.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.ug2.DisplayLayout.UseFixedHeaders = True
        Me.ug2.Location = New System.Drawing.Point(9, 18)
        Me.ug2.Name = "ug2"
        Me.ug2.Size = New System.Drawing.Size(710, 208)
        Me.ug2.TabIndex = 89
        '
        'udropProduct
        '
        Me.udropProduct.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Appearance31.BackColor = System.Drawing.SystemColors.Window
        Appearance31.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.udropProduct.DisplayLayout.Appearance = Appearance31
        Me.udropProduct.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.udropProduct.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance32.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance32.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance32.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance32.BorderColor = System.Drawing.SystemColors.Window
        Me.udropProduct.DisplayLayout.GroupByBox.Appearance = Appearance32
        Appearance33.ForeColor = System.Drawing.SystemColors.GrayText
        Me.udropProduct.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance33
        Me.udropProduct.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance34.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance34.BackColor2 = System.Drawing.SystemColors.Control
        Appearance34.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance34.ForeColor = System.Drawing.SystemColors.GrayText
        Me.udropProduct.DisplayLayout.GroupByBox.PromptAppearance = Appearance34
        Me.udropProduct.DisplayLayout.MaxColScrollRegions = 1
        Me.udropProduct.DisplayLayout.MaxRowScrollRegions = 1
        Appearance35.BackColor = System.Drawing.SystemColors.Window
        Appearance35.ForeColor = System.Drawing.SystemColors.ControlText
        Me.udropProduct.DisplayLayout.Override.ActiveCellAppearance = Appearance35
        Appearance36.BackColor = System.Drawing.SystemColors.Highlight
        Appearance36.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.udropProduct.DisplayLayout.Override.ActiveRowAppearance = Appearance36
        Me.udropProduct.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.udropProduct.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance37.BackColor = System.Drawing.SystemColors.Window
        Me.udropProduct.DisplayLayout.Override.CardAreaAppearance = Appearance37
        Appearance38.BorderColor = System.Drawing.Color.Silver
        Appearance38.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.udropProduct.DisplayLayout.Override.CellAppearance = Appearance38
        Me.udropProduct.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.udropProduct.DisplayLayout.Override.CellPadding = 0
        Appearance39.BackColor = System.Drawing.SystemColors.Control
        Appearance39.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance39.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance39.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance39.BorderColor = System.Drawing.SystemColors.Window
        Me.udropProduct.DisplayLayout.Override.GroupByRowAppearance = Appearance39
        Appearance40.TextHAlignAsString = "Left"
        Me.udropProduct.DisplayLayout.Override.HeaderAppearance = Appearance40
        Me.udropProduct.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.udropProduct.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance41.BackColor = System.Drawing.SystemColors.Window
        Appearance41.BorderColor = System.Drawing.Color.Silver
        Me.udropProduct.DisplayLayout.Override.RowAppearance = Appearance41
        Me.udropProduct.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance42.BackColor = System.Drawing.SystemColors.ControlLight
        Me.udropProduct.DisplayLayout.Override.TemplateAddRowAppearance = Appearance42
        Me.udropProduct.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.udropProduct.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.udropProduct.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.udropProduct.Location = New System.Drawing.Point(436, 482)
        Me.udropProduct.Name = "udropProduct"
        Me.udropProduct.Size = New System.Drawing.Size(138, 28)
        Me.udropProduct.TabIndex = 188
        Me.udropProduct.Text = "UltraDropDown1"
        Me.udropProduct.Visible = False
        '
        'udropClass
        '
        Me.udropClass.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Appearance43.BackColor = System.Drawing.SystemColors.Window
        Appearance43.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.udropClass.DisplayLayout.Appearance = Appearance43
        Me.udropClass.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.udropClass.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance44.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance44.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance44.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance44.BorderColor = System.Drawing.SystemColors.Window
        Me.udropClass.DisplayLayout.GroupByBox.Appearance = Appearance44
        Appearance45.ForeColor = System.Drawing.SystemColors.GrayText
        Me.udropClass.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance45
        Me.udropClass.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance46.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance46.BackColor2 = System.Drawing.SystemColors.Control
        Appearance46.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance46.ForeColor = System.Drawing.SystemColors.GrayText
        Me.udropClass.DisplayLayout.GroupByBox.PromptAppearance = Appearance46
        Me.udropClass.DisplayLayout.MaxColScrollRegions = 1
        Me.udropClass.DisplayLayout.MaxRowScrollRegions = 1
        Appearance47.BackColor = System.Drawing.SystemColors.Window
        Appearance47.ForeColor = System.Drawing.SystemColors.ControlText
        Me.udropClass.DisplayLayout.Override.ActiveCellAppearance = Appearance47
        Appearance48.BackColor = System.Drawing.SystemColors.Highlight
        Appearance48.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.udropClass.DisplayLayout.Override.ActiveRowAppearance = Appearance48
        Me.udropClass.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.udropClass.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance49.BackColor = System.Drawing.SystemColors.Window
        Me.udropClass.DisplayLayout.Override.CardAreaAppearance = Appearance49
        Appearance50.BorderColor = System.Drawing.Color.Silver
        Appearance50.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.udropClass.DisplayLayout.Override.CellAppearance = Appearance50
        Me.udropClass.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.udropClass.DisplayLayout.Override.CellPadding = 0
        Appearance51.BackColor = System.Drawing.SystemColors.Control
        Appearance51.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance51.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance51.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance51.BorderColor = System.Drawing.SystemColors.Window
        Me.udropClass.DisplayLayout.Override.GroupByRowAppearance = Appearance51
        Appearance52.TextHAlignAsString = "Left"
        Me.udropClass.DisplayLayout.Override.HeaderAppearance = Appearance52
        Me.udropClass.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.udropClass.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance53.BackColor = System.Drawing.SystemColors.Window
        Appearance53.BorderColor = System.Drawing.Color.Silver
        Me.udropClass.DisplayLayout.Override.RowAppearance = Appearance53
        Me.udropClass.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance54.BackColor = System.Drawing.SystemColors.ControlLight
        Me.udropClass.DisplayLayout.Override.TemplateAddRowAppearance = Appearance54
        Me.udropClass.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.udropClass.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.udropClass.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.udropClass.Location = New System.Drawing.Point(292, 482)
        Me.udropClass.Name = "udropClass"
        Me.udropClass.Size = New System.Drawing.Size(138, 28)
        Me.udropClass.TabIndex = 187
        Me.udropClass.Text = "UltraDropDown1"
        Me.udropClass.Visible = False
        '
        'udropType
        '
        Me.udropType.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Appearance55.BackColor = System.Drawing.SystemColors.Window
        Appearance55.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.udropType.DisplayLayout.Appearance = Appearance55
        Me.udropType.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.udropType.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance56.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance56.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance56.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance56.BorderColor = System.Drawing.SystemColors.Window
        Me.udropType.DisplayLayout.GroupByBox.Appearance = Appearance56
        Appearance57.ForeColor = System.Drawing.SystemColors.GrayText
        Me.udropType.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance57
        Me.udropType.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance58.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance58.BackColor2 = System.Drawing.SystemColors.Control
        Appearance58.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance58.ForeColor = System.Drawing.SystemColors.GrayText
        Me.udropType.DisplayLayout.GroupByBox.PromptAppearance = Appearance58
        Me.udropType.DisplayLayout.MaxColScrollRegions = 1
        Me.udropType.DisplayLayout.MaxRowScrollRegions = 1
        Appearance59.BackColor = System.Drawing.SystemColors.Window
        Appearance59.ForeColor = System.Drawing.SystemColors.ControlText
        Me.udropType.DisplayLayout.Override.ActiveCellAppearance = Appearance59
        Appearance60.BackColor = System.Drawing.SystemColors.Highlight
        Appearance60.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.udropType.DisplayLayout.Override.ActiveRowAppearance = Appearance60
        Me.udropType.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.udropType.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance61.BackColor = System.Drawing.SystemColors.Window
        Me.udropType.DisplayLayout.Override.CardAreaAppearance = Appearance61
        Appearance62.BorderColor = System.Drawing.Color.Silver
        Appearance62.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.udropType.DisplayLayout.Override.CellAppearance = Appearance62
        Me.udropType.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.udropType.DisplayLayout.Override.CellPadding = 0
        Appearance63.BackColor = System.Drawing.SystemColors.Control
        Appearance63.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance63.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance63.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance63.BorderColor = System.Drawing.SystemColors.Window
        Me.udropType.DisplayLayout.Override.GroupByRowAppearance = Appearance63
        Appearance64.TextHAlignAsString = "Left"
        Me.udropType.DisplayLayout.Override.HeaderAppearance = Appearance64
        Me.udropType.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.udropType.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance65.BackColor = System.Drawing.SystemColors.Window
        Appearance65.BorderColor = System.Drawing.Color.Silver
        Me.udropType.DisplayLayout.Override.RowAppearance = Appearance65
        Me.udropType.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance66.BackColor = System.Drawing.SystemColors.ControlLight
        Me.udropType.DisplayLayout.Override.TemplateAddRowAppearance = Appearance66
        Me.udropType.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.udropType.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.udropType.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.udropType.Location = New System.Drawing.Point(4, 482)
        Me.udropType.Name = "udropType"
        Me.udropType.Size = New System.Drawing.Size(138, 28)
        Me.udropType.TabIndex = 186
        Me.udropType.Text = "UltraDropDown1"
        Me.udropType.Visible = False
        '
        'udropSubType
        '
        Me.udropSubType.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Appearance67.BackColor = System.Drawing.SystemColors.Window
        Appearance67.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.udropSubType.DisplayLayout.Appearance = Appearance67
        Me.udropSubType.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.udropSubType.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance68.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance68.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance68.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance68.BorderColor = System.Drawing.SystemColors.Window
        Me.udropSubType.DisplayLayout.GroupByBox.Appearance = Appearance68
        Appearance69.ForeColor = System.Drawing.SystemColors.GrayText
        Me.udropSubType.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance69
        Me.udropSubType.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance70.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance70.BackColor2 = System.Drawing.SystemColors.Control
        Appearance70.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance70.ForeColor = System.Drawing.SystemColors.GrayText
        Me.udropSubType.DisplayLayout.GroupByBox.PromptAppearance = Appearance70
        Me.udropSubType.DisplayLayout.MaxColScrollRegions = 1
        Me.udropSubType.DisplayLayout.MaxRowScrollRegions = 1
        Appearance71.BackColor = System.Drawing.SystemColors.Window
        Appearance71.ForeColor = System.Drawing.SystemColors.ControlText
        Me.udropSubType.DisplayLayout.Override.ActiveCellAppearance = Appearance71
        Appearance72.BackColor = System.Drawing.SystemColors.Highlight
        Appearance72.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.udropSubType.DisplayLayout.Override.ActiveRowAppearance = Appearance72
        Me.udropSubType.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.udropSubType.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance73.BackColor = System.Drawing.SystemColors.Window
        Me.udropSubType.DisplayLayout.Override.CardAreaAppearance = Appearance73
        Appearance74.BorderColor = System.Drawing.Color.Silver
        Appearance74.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.udropSubType.DisplayLayout.Override.CellAppearance = Appearance74
        Me.udropSubType.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.udropSubType.DisplayLayout.Override.CellPadding = 0
        Appearance75.BackColor = System.Drawing.SystemColors.Control
        Appearance75.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance75.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance75.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance75.BorderColor = System.Drawing.SystemColors.Window
        Me.udropSubType.DisplayLayout.Override.GroupByRowAppearance = Appearance75
        Appearance76.TextHAlignAsString = "Left"
        Me.udropSubType.DisplayLayout.Override.HeaderAppearance = Appearance76
        Me.udropSubType.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.udropSubType.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance77.BackColor = System.Drawing.SystemColors.Window
        Appearance77.BorderColor = System.Drawing.Color.Silver
        Me.udropSubType.DisplayLayout.Override.RowAppearance = Appearance77
        Me.udropSubType.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance78.BackColor = System.Drawing.SystemColors.ControlLight
        Me.udropSubType.DisplayLayout.Override.TemplateAddRowAppearance = Appearance78
        Me.udropSubType.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.udropSubType.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.udropSubType.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.udropSubType.Location = New System.Drawing.Point(148, 482)
        Me.udropSubType.Name = "udropSubType"
        Me.udropSubType.Size = New System.Drawing.Size(138, 28)
        Me.udropSubType.TabIndex = 185
        Me.udropSubType.Text = "UltraDropDown1"
        Me.udropSubType.Visible = False
        '
        'cmdExit
        '
        Me.cmdExit.Location = New System.Drawing.Point(596, 473)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(59, 23)
        Me.cmdExit.TabIndex = 189
        Me.cmdExit.Text = "Exit"
        Me.cmdExit.Visible = False
        '
        'cmdDonationXML
        '
        Me.cmdDonationXML.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdDonationXML.Location = New System.Drawing.Point(670, 473)
        Me.cmdDonationXML.Name = "cmdDonationXML"
        Me.cmdDonationXML.Size = New System.Drawing.Size(101, 23)
        Me.cmdDonationXML.TabIndex = 190
        Me.cmdDonationXML.Text = "Donation XML"
        '
        'DORLEDEX_SplitEditor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(773, 499)
        Me.Controls.Add(Me.cmdDonationXML)
        Me.Controls.Add(Me.cmdExit)
        Me.Controls.Add(Me.udropProduct)
        Me.Controls.Add(Me.udropClass)
        Me.Controls.Add(Me.udropType)
        Me.Controls.Add(Me.udropSubType)
        Me.Controls.Add(Me.frmSplits)
        Me.Controls.Add(Me.frmSubType)
        Me.Controls.Add(Me.frmType)
        Me.Name = "DORLEDEX_SplitEditor"
        Me.Text = "DORLEDEX_SplitEditor"
        Me.frmType.ResumeLayout(False)
        Me.frmType.PerformLayout()
        CType(Me.cboType, System.ComponentModel.ISupportInitialize).EndInit()
        Me.frmSubType.ResumeLayout(False)
        Me.frmSubType.PerformLayout()
        CType(Me.cboTypeST, System.ComponentModel.ISupportInitialize).EndInit()
        Me.frmSplits.ResumeLayout(False)
        Me.frmSplits.PerformLayout()
        CType(Me.ug2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.udropProduct, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.udropClass, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.udropType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.udropSubType, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents frmType As System.Windows.Forms.GroupBox
    Public WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cboType As Infragistics.Win.UltraWinGrid.UltraCombo
    Public WithEvents cmdEdit As System.Windows.Forms.Button
    Public WithEvents cmdSave As System.Windows.Forms.Button
    Friend WithEvents txtType As System.Windows.Forms.TextBox
    Friend WithEvents txtDescription As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents frmSubType As System.Windows.Forms.GroupBox
    Friend WithEvents txtSplitID As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents cmdCancelST As System.Windows.Forms.Button
    Friend WithEvents cboTypeST As Infragistics.Win.UltraWinGrid.UltraCombo
    Public WithEvents cmdEditST As System.Windows.Forms.Button
    Public WithEvents cmdSaveST As System.Windows.Forms.Button
    Friend WithEvents txtTypeST As System.Windows.Forms.TextBox
    Friend WithEvents txtDescriptionST As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents chkDeactivated As System.Windows.Forms.CheckBox
    Friend WithEvents chkDeactivatedST As System.Windows.Forms.CheckBox
    Friend WithEvents frmSplits As System.Windows.Forms.GroupBox
    Friend WithEvents ug2 As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents udropProduct As Infragistics.Win.UltraWinGrid.UltraDropDown
    Friend WithEvents udropClass As Infragistics.Win.UltraWinGrid.UltraDropDown
    Friend WithEvents udropType As Infragistics.Win.UltraWinGrid.UltraDropDown
    Friend WithEvents udropSubType As Infragistics.Win.UltraWinGrid.UltraDropDown
    Public WithEvents cmdExit As System.Windows.Forms.Button
    Friend WithEvents txtPctTotal As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Public WithEvents cmdSplitSave As System.Windows.Forms.Button
    Public WithEvents cmdDonationXML As System.Windows.Forms.Button

End Class
