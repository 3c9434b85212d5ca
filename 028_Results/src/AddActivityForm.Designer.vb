<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AddActivityForm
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
	Public WithEvents txtProject As System.Windows.Forms.TextBox
	Public WithEvents optActPlaceYes As System.Windows.Forms.RadioButton
	Public WithEvents optActPlaceNo As System.Windows.Forms.RadioButton
	Public WithEvents Frame2 As System.Windows.Forms.Panel
	Public WithEvents optActCreateNo As System.Windows.Forms.RadioButton
	Public WithEvents optActCreateYes As System.Windows.Forms.RadioButton
	Public WithEvents Frame1 As System.Windows.Forms.Panel
	Public WithEvents cmdOK As System.Windows.Forms.Button
	Public WithEvents lkpProject As VBP_Lookup.ctlLookup
    Public WithEvents lkpActivityType As VBP_Lookup.ctlLookup
	Public WithEvents cmdProjectFind As System.Windows.Forms.Button
	Public WithEvents lblProject As System.Windows.Forms.Label
	Public WithEvents lblActivityType As System.Windows.Forms.Label
	Public WithEvents lblActPlace As System.Windows.Forms.Label
	Public WithEvents lblActCreate As System.Windows.Forms.Label
    Friend WithEvents cboActivityType As Infragistics.Win.UltraWinGrid.UltraCombo
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.txtProject = New System.Windows.Forms.TextBox()
        Me.Frame2 = New System.Windows.Forms.Panel()
        Me.optActPlaceYes = New System.Windows.Forms.RadioButton()
        Me.optActPlaceNo = New System.Windows.Forms.RadioButton()
        Me.Frame1 = New System.Windows.Forms.Panel()
        Me.optActCreateNo = New System.Windows.Forms.RadioButton()
        Me.optActCreateYes = New System.Windows.Forms.RadioButton()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.lkpProject = New VBP_Lookup.ctlLookup()
        Me.lkpActivityType = New VBP_Lookup.ctlLookup()
        Me.cmdProjectFind = New System.Windows.Forms.Button()
        Me.lblProject = New System.Windows.Forms.Label()
        Me.lblActivityType = New System.Windows.Forms.Label()
        Me.lblActPlace = New System.Windows.Forms.Label()
        Me.lblActCreate = New System.Windows.Forms.Label()
        Me.cboActivityType = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.Frame2.SuspendLayout()
        Me.Frame1.SuspendLayout()
        CType(Me.cboActivityType, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txtProject
        '
        Me.txtProject.AcceptsReturn = True
        Me.txtProject.BackColor = System.Drawing.SystemColors.Window
        Me.txtProject.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtProject.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtProject.ForeColor = System.Drawing.Color.Black
        Me.txtProject.Location = New System.Drawing.Point(268, 102)
        Me.txtProject.MaxLength = 0
        Me.txtProject.Name = "txtProject"
        Me.txtProject.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtProject.Size = New System.Drawing.Size(80, 20)
        Me.txtProject.TabIndex = 12
        Me.txtProject.TabStop = False
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.optActPlaceYes)
        Me.Frame2.Controls.Add(Me.optActPlaceNo)
        Me.Frame2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Frame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(268, 37)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(105, 28)
        Me.Frame2.TabIndex = 6
        '
        'optActPlaceYes
        '
        Me.optActPlaceYes.BackColor = System.Drawing.SystemColors.Control
        Me.optActPlaceYes.Cursor = System.Windows.Forms.Cursors.Default
        Me.optActPlaceYes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optActPlaceYes.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optActPlaceYes.Location = New System.Drawing.Point(2, 4)
        Me.optActPlaceYes.Name = "optActPlaceYes"
        Me.optActPlaceYes.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optActPlaceYes.Size = New System.Drawing.Size(47, 22)
        Me.optActPlaceYes.TabIndex = 8
        Me.optActPlaceYes.TabStop = True
        Me.optActPlaceYes.Text = "Yes"
        Me.optActPlaceYes.UseVisualStyleBackColor = True
        '
        'optActPlaceNo
        '
        Me.optActPlaceNo.BackColor = System.Drawing.SystemColors.Control
        Me.optActPlaceNo.Checked = True
        Me.optActPlaceNo.Cursor = System.Windows.Forms.Cursors.Default
        Me.optActPlaceNo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optActPlaceNo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optActPlaceNo.Location = New System.Drawing.Point(54, 4)
        Me.optActPlaceNo.Name = "optActPlaceNo"
        Me.optActPlaceNo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optActPlaceNo.Size = New System.Drawing.Size(47, 22)
        Me.optActPlaceNo.TabIndex = 7
        Me.optActPlaceNo.TabStop = True
        Me.optActPlaceNo.Text = "No"
        Me.optActPlaceNo.UseVisualStyleBackColor = True
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.optActCreateNo)
        Me.Frame1.Controls.Add(Me.optActCreateYes)
        Me.Frame1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(268, 7)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(105, 28)
        Me.Frame1.TabIndex = 2
        '
        'optActCreateNo
        '
        Me.optActCreateNo.BackColor = System.Drawing.SystemColors.Control
        Me.optActCreateNo.Cursor = System.Windows.Forms.Cursors.Default
        Me.optActCreateNo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optActCreateNo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optActCreateNo.Location = New System.Drawing.Point(54, 2)
        Me.optActCreateNo.Name = "optActCreateNo"
        Me.optActCreateNo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optActCreateNo.Size = New System.Drawing.Size(47, 22)
        Me.optActCreateNo.TabIndex = 4
        Me.optActCreateNo.TabStop = True
        Me.optActCreateNo.Text = "No"
        Me.optActCreateNo.UseVisualStyleBackColor = True
        '
        'optActCreateYes
        '
        Me.optActCreateYes.BackColor = System.Drawing.SystemColors.Control
        Me.optActCreateYes.Checked = True
        Me.optActCreateYes.Cursor = System.Windows.Forms.Cursors.Default
        Me.optActCreateYes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optActCreateYes.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optActCreateYes.Location = New System.Drawing.Point(2, 2)
        Me.optActCreateYes.Name = "optActCreateYes"
        Me.optActCreateYes.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optActCreateYes.Size = New System.Drawing.Size(47, 22)
        Me.optActCreateYes.TabIndex = 3
        Me.optActCreateYes.TabStop = True
        Me.optActCreateYes.Text = "Yes"
        Me.optActCreateYes.UseVisualStyleBackColor = True
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(314, 142)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(75, 23)
        Me.cmdOK.TabIndex = 0
        Me.cmdOK.Text = "OK"
        '
        'lkpProject
        '
        Me.lkpProject.AllowEdit = False
        Me.lkpProject.Location = New System.Drawing.Point(14, 127)
        Me.lkpProject.Margin = New System.Windows.Forms.Padding(0)
        Me.lkpProject.Name = "lkpProject"
        Me.lkpProject.SelLength = 0
        Me.lkpProject.SelStart = 0
        Me.lkpProject.SelText = ""
        Me.lkpProject.Size = New System.Drawing.Size(121, 19)
        Me.lkpProject.TabIndex = 10
        Me.lkpProject.TableName = Nothing
        Me.lkpProject.ToolTip = ""
        Me.lkpProject.UDFLookup = False
        Me.lkpProject.Visible = False
        '
        'lkpActivityType
        '
        Me.lkpActivityType.AllowEdit = False
        Me.lkpActivityType.Location = New System.Drawing.Point(268, 71)
        Me.lkpActivityType.Margin = New System.Windows.Forms.Padding(0)
        Me.lkpActivityType.Name = "lkpActivityType"
        Me.lkpActivityType.SelLength = 0
        Me.lkpActivityType.SelStart = 0
        Me.lkpActivityType.SelText = ""
        Me.lkpActivityType.Size = New System.Drawing.Size(121, 19)
        Me.lkpActivityType.TabIndex = 13
        Me.lkpActivityType.TableName = Nothing
        Me.lkpActivityType.ToolTip = ""
        Me.lkpActivityType.UDFLookup = False
        Me.lkpActivityType.Visible = False
        '
        'cmdProjectFind
        '
        Me.cmdProjectFind.AutoSize = True
        Me.cmdProjectFind.Location = New System.Drawing.Point(354, 102)
        Me.cmdProjectFind.Name = "cmdProjectFind"
        Me.cmdProjectFind.Size = New System.Drawing.Size(35, 23)
        Me.cmdProjectFind.TabIndex = 14
        Me.cmdProjectFind.Text = "..."
        '
        'lblProject
        '
        Me.lblProject.BackColor = System.Drawing.SystemColors.Control
        Me.lblProject.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblProject.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProject.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblProject.Location = New System.Drawing.Point(14, 105)
        Me.lblProject.Name = "lblProject"
        Me.lblProject.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblProject.Size = New System.Drawing.Size(247, 15)
        Me.lblProject.TabIndex = 11
        Me.lblProject.Text = "Specify the Default Project Code for the merge."
        '
        'lblActivityType
        '
        Me.lblActivityType.AutoSize = True
        Me.lblActivityType.BackColor = System.Drawing.SystemColors.Control
        Me.lblActivityType.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblActivityType.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblActivityType.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblActivityType.Location = New System.Drawing.Point(14, 74)
        Me.lblActivityType.Name = "lblActivityType"
        Me.lblActivityType.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblActivityType.Size = New System.Drawing.Size(229, 13)
        Me.lblActivityType.TabIndex = 9
        Me.lblActivityType.Text = "Specify the Default Activity Type for the merge."
        '
        'lblActPlace
        '
        Me.lblActPlace.AutoSize = True
        Me.lblActPlace.BackColor = System.Drawing.SystemColors.Control
        Me.lblActPlace.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblActPlace.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblActPlace.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblActPlace.Location = New System.Drawing.Point(14, 44)
        Me.lblActPlace.Name = "lblActPlace"
        Me.lblActPlace.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblActPlace.Size = New System.Drawing.Size(238, 13)
        Me.lblActPlace.TabIndex = 5
        Me.lblActPlace.Text = "Place a copy of the letter into the activity record?"
        '
        'lblActCreate
        '
        Me.lblActCreate.AutoSize = True
        Me.lblActCreate.BackColor = System.Drawing.SystemColors.Control
        Me.lblActCreate.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblActCreate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblActCreate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblActCreate.Location = New System.Drawing.Point(14, 14)
        Me.lblActCreate.Name = "lblActCreate"
        Me.lblActCreate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblActCreate.Size = New System.Drawing.Size(231, 13)
        Me.lblActCreate.TabIndex = 1
        Me.lblActCreate.Text = "Create an Activity record for every merge letter?"
        '
        'cboActivityType
        '
        Me.cboActivityType.CheckedListSettings.CheckStateMember = ""
        Me.cboActivityType.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.cboActivityType.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Me.cboActivityType.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.cboActivityType.DisplayLayout.MaxColScrollRegions = 1
        Me.cboActivityType.DisplayLayout.MaxRowScrollRegions = 1
        Me.cboActivityType.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.cboActivityType.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.cboActivityType.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect
        Me.cboActivityType.DisplayLayout.Override.CellPadding = 0
        Me.cboActivityType.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.cboActivityType.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Me.cboActivityType.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Me.cboActivityType.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.cboActivityType.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.cboActivityType.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.cboActivityType.DropDownStyle = Infragistics.Win.UltraWinGrid.UltraComboStyle.DropDownList
        Me.cboActivityType.Location = New System.Drawing.Point(268, 71)
        Me.cboActivityType.Name = "cboActivityType"
        Me.cboActivityType.Size = New System.Drawing.Size(121, 22)
        Me.cboActivityType.TabIndex = 1
        '
        'AddActivityForm
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(400, 178)
        Me.Controls.Add(Me.txtProject)
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.lkpProject)
        Me.Controls.Add(Me.cmdProjectFind)
        Me.Controls.Add(Me.lblProject)
        Me.Controls.Add(Me.lblActivityType)
        Me.Controls.Add(Me.lblActPlace)
        Me.Controls.Add(Me.lblActCreate)
        Me.Controls.Add(Me.cboActivityType)
        Me.Controls.Add(Me.lkpActivityType)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Location = New System.Drawing.Point(914, 143)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "AddActivityForm"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Add Activity"
        Me.Frame2.ResumeLayout(False)
        Me.Frame1.ResumeLayout(False)
        CType(Me.cboActivityType, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region
End Class
