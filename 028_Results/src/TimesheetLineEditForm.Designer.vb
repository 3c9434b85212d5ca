<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TimesheetLineEditForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Public ToolTip1 As ToolTip
    Public WithEvents txtDescription As TextBox
    Public WithEvents txtContactID As TextBox
    Public WithEvents txtProject As TextBox
    Public WithEvents cmdOK As Button
    Public WithEvents cmdProjectFind As Button
    Public WithEvents cmdContactFind As Button
    Public WithEvents cmdCancel As Button
    Public WithEvents Label3 As Label
    Public WithEvents Label2 As Label
    Public WithEvents Label1 As Label
    Public WithEvents lblProject As Label
    Public WithEvents lblActivityType As Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance10 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance11 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance12 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance13 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance14 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance15 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance16 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance17 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance18 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance19 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance20 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance21 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance22 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance23 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance24 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance25 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.txtDescription = New System.Windows.Forms.TextBox
        Me.txtContactID = New System.Windows.Forms.TextBox
        Me.txtProject = New System.Windows.Forms.TextBox
        Me.cmdOK = New System.Windows.Forms.Button
        Me.cmdProjectFind = New System.Windows.Forms.Button
        Me.cmdContactFind = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.lblProject = New System.Windows.Forms.Label
        Me.lblActivityType = New System.Windows.Forms.Label
        Me.cboActivityType = New Infragistics.Win.UltraWinGrid.UltraCombo
        Me.cboProduct = New Infragistics.Win.UltraWinGrid.UltraCombo
        Me.frmExcludeCompleted = New System.Windows.Forms.GroupBox
        Me.rbExYes = New System.Windows.Forms.RadioButton
        Me.rbExNo = New System.Windows.Forms.RadioButton
        CType(Me.cboActivityType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboProduct, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.frmExcludeCompleted.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtDescription
        '
        Me.txtDescription.AcceptsReturn = True
        Me.txtDescription.BackColor = System.Drawing.SystemColors.Window
        Me.txtDescription.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtDescription.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDescription.ForeColor = System.Drawing.Color.Black
        Me.txtDescription.Location = New System.Drawing.Point(76, 124)
        Me.txtDescription.MaxLength = 0
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtDescription.Size = New System.Drawing.Size(284, 20)
        Me.txtDescription.TabIndex = 6
        Me.txtDescription.TabStop = False
        '
        'txtContactID
        '
        Me.txtContactID.AcceptsReturn = True
        Me.txtContactID.BackColor = System.Drawing.SystemColors.Window
        Me.txtContactID.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtContactID.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtContactID.ForeColor = System.Drawing.Color.Black
        Me.txtContactID.Location = New System.Drawing.Point(195, 40)
        Me.txtContactID.MaxLength = 0
        Me.txtContactID.Name = "txtContactID"
        Me.txtContactID.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtContactID.Size = New System.Drawing.Size(134, 20)
        Me.txtContactID.TabIndex = 2
        '
        'txtProject
        '
        Me.txtProject.AcceptsReturn = True
        Me.txtProject.BackColor = System.Drawing.SystemColors.Window
        Me.txtProject.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtProject.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtProject.ForeColor = System.Drawing.Color.Black
        Me.txtProject.Location = New System.Drawing.Point(195, 12)
        Me.txtProject.MaxLength = 0
        Me.txtProject.Name = "txtProject"
        Me.txtProject.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtProject.Size = New System.Drawing.Size(134, 20)
        Me.txtProject.TabIndex = 0
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(203, 154)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(75, 23)
        Me.cmdOK.TabIndex = 7
        Me.cmdOK.Text = "OK"
        '
        'cmdProjectFind
        '
        Me.cmdProjectFind.Location = New System.Drawing.Point(335, 11)
        Me.cmdProjectFind.Name = "cmdProjectFind"
        Me.cmdProjectFind.Size = New System.Drawing.Size(25, 19)
        Me.cmdProjectFind.TabIndex = 1
        Me.cmdProjectFind.Text = "..."
        '
        'cmdContactFind
        '
        Me.cmdContactFind.Location = New System.Drawing.Point(335, 39)
        Me.cmdContactFind.Name = "cmdContactFind"
        Me.cmdContactFind.Size = New System.Drawing.Size(25, 19)
        Me.cmdContactFind.TabIndex = 3
        Me.cmdContactFind.Text = "..."
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(286, 154)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(75, 23)
        Me.cmdCancel.TabIndex = 8
        Me.cmdCancel.Text = "Cancel"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(7, 126)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(60, 13)
        Me.Label3.TabIndex = 14
        Me.Label3.Text = "Description"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(7, 43)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(166, 13)
        Me.Label2.TabIndex = 12
        Me.Label2.Text = "Specify the Contact ID for the line"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(7, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(176, 13)
        Me.Label1.TabIndex = 11
        Me.Label1.Text = "Specify the Project Code for the line"
        '
        'lblProject
        '
        Me.lblProject.AutoSize = True
        Me.lblProject.BackColor = System.Drawing.SystemColors.Control
        Me.lblProject.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblProject.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProject.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblProject.Location = New System.Drawing.Point(7, 99)
        Me.lblProject.Name = "lblProject"
        Me.lblProject.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblProject.Size = New System.Drawing.Size(180, 13)
        Me.lblProject.TabIndex = 10
        Me.lblProject.Text = "Specify the Product Code for the line"
        '
        'lblActivityType
        '
        Me.lblActivityType.AutoSize = True
        Me.lblActivityType.BackColor = System.Drawing.SystemColors.Control
        Me.lblActivityType.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblActivityType.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblActivityType.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblActivityType.Location = New System.Drawing.Point(7, 71)
        Me.lblActivityType.Name = "lblActivityType"
        Me.lblActivityType.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblActivityType.Size = New System.Drawing.Size(176, 13)
        Me.lblActivityType.TabIndex = 6
        Me.lblActivityType.Text = "Specify the Activity Type for the line"
        '
        'cboActivityType
        '
        Me.cboActivityType.CheckedListSettings.CheckStateMember = ""
        Appearance14.BackColor = System.Drawing.SystemColors.Window
        Appearance14.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.cboActivityType.DisplayLayout.Appearance = Appearance14
        Me.cboActivityType.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.cboActivityType.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance9.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance9.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance9.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance9.BorderColor = System.Drawing.SystemColors.Window
        Me.cboActivityType.DisplayLayout.GroupByBox.Appearance = Appearance9
        Appearance4.ForeColor = System.Drawing.SystemColors.GrayText
        Me.cboActivityType.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance4
        Me.cboActivityType.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance12.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance12.BackColor2 = System.Drawing.SystemColors.Control
        Appearance12.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance12.ForeColor = System.Drawing.SystemColors.GrayText
        Me.cboActivityType.DisplayLayout.GroupByBox.PromptAppearance = Appearance12
        Me.cboActivityType.DisplayLayout.MaxColScrollRegions = 1
        Me.cboActivityType.DisplayLayout.MaxRowScrollRegions = 1
        Appearance15.BackColor = System.Drawing.SystemColors.Window
        Appearance15.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cboActivityType.DisplayLayout.Override.ActiveCellAppearance = Appearance15
        Appearance3.BackColor = System.Drawing.SystemColors.Highlight
        Appearance3.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.cboActivityType.DisplayLayout.Override.ActiveRowAppearance = Appearance3
        Me.cboActivityType.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.cboActivityType.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance11.BackColor = System.Drawing.SystemColors.Window
        Me.cboActivityType.DisplayLayout.Override.CardAreaAppearance = Appearance11
        Appearance5.BorderColor = System.Drawing.Color.Silver
        Appearance5.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.cboActivityType.DisplayLayout.Override.CellAppearance = Appearance5
        Me.cboActivityType.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.cboActivityType.DisplayLayout.Override.CellPadding = 0
        Appearance13.BackColor = System.Drawing.SystemColors.Control
        Appearance13.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance13.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance13.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance13.BorderColor = System.Drawing.SystemColors.Window
        Me.cboActivityType.DisplayLayout.Override.GroupByRowAppearance = Appearance13
        Appearance1.TextHAlignAsString = "Left"
        Me.cboActivityType.DisplayLayout.Override.HeaderAppearance = Appearance1
        Me.cboActivityType.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.cboActivityType.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance7.BackColor = System.Drawing.SystemColors.Window
        Appearance7.BorderColor = System.Drawing.Color.Silver
        Me.cboActivityType.DisplayLayout.Override.RowAppearance = Appearance7
        Me.cboActivityType.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance6.BackColor = System.Drawing.SystemColors.ControlLight
        Me.cboActivityType.DisplayLayout.Override.TemplateAddRowAppearance = Appearance6
        Me.cboActivityType.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.cboActivityType.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.cboActivityType.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.cboActivityType.DropDownStyle = Infragistics.Win.UltraWinGrid.UltraComboStyle.DropDownList
        Me.cboActivityType.LimitToList = True
        Me.cboActivityType.Location = New System.Drawing.Point(195, 68)
        Me.cboActivityType.Name = "cboActivityType"
        Me.cboActivityType.Size = New System.Drawing.Size(165, 22)
        Me.cboActivityType.TabIndex = 4
        '
        'cboProduct
        '
        Me.cboProduct.CheckedListSettings.CheckStateMember = ""
        Appearance21.BackColor = System.Drawing.SystemColors.Window
        Appearance21.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.cboProduct.DisplayLayout.Appearance = Appearance21
        Me.cboProduct.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.cboProduct.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance16.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance16.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance16.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance16.BorderColor = System.Drawing.SystemColors.Window
        Me.cboProduct.DisplayLayout.GroupByBox.Appearance = Appearance16
        Appearance17.ForeColor = System.Drawing.SystemColors.GrayText
        Me.cboProduct.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance17
        Me.cboProduct.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance18.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance18.BackColor2 = System.Drawing.SystemColors.Control
        Appearance18.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance18.ForeColor = System.Drawing.SystemColors.GrayText
        Me.cboProduct.DisplayLayout.GroupByBox.PromptAppearance = Appearance18
        Me.cboProduct.DisplayLayout.MaxColScrollRegions = 1
        Me.cboProduct.DisplayLayout.MaxRowScrollRegions = 1
        Appearance19.BackColor = System.Drawing.SystemColors.Window
        Appearance19.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cboProduct.DisplayLayout.Override.ActiveCellAppearance = Appearance19
        Appearance20.BackColor = System.Drawing.SystemColors.Highlight
        Appearance20.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.cboProduct.DisplayLayout.Override.ActiveRowAppearance = Appearance20
        Me.cboProduct.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.cboProduct.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance2.BackColor = System.Drawing.SystemColors.Window
        Me.cboProduct.DisplayLayout.Override.CardAreaAppearance = Appearance2
        Appearance25.BorderColor = System.Drawing.Color.Silver
        Appearance25.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.cboProduct.DisplayLayout.Override.CellAppearance = Appearance25
        Me.cboProduct.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.cboProduct.DisplayLayout.Override.CellPadding = 0
        Appearance22.BackColor = System.Drawing.SystemColors.Control
        Appearance22.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance22.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance22.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance22.BorderColor = System.Drawing.SystemColors.Window
        Me.cboProduct.DisplayLayout.Override.GroupByRowAppearance = Appearance22
        Appearance23.TextHAlignAsString = "Left"
        Me.cboProduct.DisplayLayout.Override.HeaderAppearance = Appearance23
        Me.cboProduct.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.cboProduct.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance24.BackColor = System.Drawing.SystemColors.Window
        Appearance24.BorderColor = System.Drawing.Color.Silver
        Me.cboProduct.DisplayLayout.Override.RowAppearance = Appearance24
        Me.cboProduct.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance10.BackColor = System.Drawing.SystemColors.ControlLight
        Me.cboProduct.DisplayLayout.Override.TemplateAddRowAppearance = Appearance10
        Me.cboProduct.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.cboProduct.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.cboProduct.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.cboProduct.DropDownStyle = Infragistics.Win.UltraWinGrid.UltraComboStyle.DropDownList
        Me.cboProduct.LimitToList = True
        Me.cboProduct.Location = New System.Drawing.Point(194, 96)
        Me.cboProduct.Name = "cboProduct"
        Me.cboProduct.Size = New System.Drawing.Size(165, 22)
        Me.cboProduct.TabIndex = 5
        '
        'frmExcludeCompleted
        '
        Me.frmExcludeCompleted.Controls.Add(Me.rbExNo)
        Me.frmExcludeCompleted.Controls.Add(Me.rbExYes)
        Me.frmExcludeCompleted.Location = New System.Drawing.Point(373, 4)
        Me.frmExcludeCompleted.Name = "frmExcludeCompleted"
        Me.frmExcludeCompleted.Size = New System.Drawing.Size(123, 31)
        Me.frmExcludeCompleted.TabIndex = 15
        Me.frmExcludeCompleted.TabStop = False
        Me.frmExcludeCompleted.Text = "Exclude Completed"
        '
        'rbExYes
        '
        Me.rbExYes.AutoSize = True
        Me.rbExYes.Location = New System.Drawing.Point(12, 12)
        Me.rbExYes.Name = "rbExYes"
        Me.rbExYes.Size = New System.Drawing.Size(43, 17)
        Me.rbExYes.TabIndex = 0
        Me.rbExYes.Text = "Yes"
        Me.rbExYes.UseVisualStyleBackColor = True
        '
        'rbExNo
        '
        Me.rbExNo.AutoSize = True
        Me.rbExNo.Checked = True
        Me.rbExNo.Location = New System.Drawing.Point(61, 12)
        Me.rbExNo.Name = "rbExNo"
        Me.rbExNo.Size = New System.Drawing.Size(39, 17)
        Me.rbExNo.TabIndex = 1
        Me.rbExNo.TabStop = True
        Me.rbExNo.Text = "No"
        Me.rbExNo.UseVisualStyleBackColor = True
        '
        'TimesheetLineEditForm
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(512, 190)
        Me.Controls.Add(Me.frmExcludeCompleted)
        Me.Controls.Add(Me.cboProduct)
        Me.Controls.Add(Me.cboActivityType)
        Me.Controls.Add(Me.txtDescription)
        Me.Controls.Add(Me.txtContactID)
        Me.Controls.Add(Me.txtProject)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdProjectFind)
        Me.Controls.Add(Me.cmdContactFind)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblProject)
        Me.Controls.Add(Me.lblActivityType)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Location = New System.Drawing.Point(914, 143)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "TimesheetLineEditForm"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Add / Edit Timesheet Line"
        CType(Me.cboActivityType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboProduct, System.ComponentModel.ISupportInitialize).EndInit()
        Me.frmExcludeCompleted.ResumeLayout(False)
        Me.frmExcludeCompleted.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cboActivityType As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents cboProduct As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents frmExcludeCompleted As System.Windows.Forms.GroupBox
    Friend WithEvents rbExNo As System.Windows.Forms.RadioButton
    Friend WithEvents rbExYes As System.Windows.Forms.RadioButton
End Class
