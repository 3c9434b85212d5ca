<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class HomeEditForm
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
    Public WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents txtCalcDescr As System.Windows.Forms.TextBox
    Public WithEvents chkShowCount As System.Windows.Forms.CheckBox
    Public WithEvents txtSequence As System.Windows.Forms.TextBox
    Public WithEvents txtSearchDescr As System.Windows.Forms.TextBox
    Public WithEvents cboDataCenter As Infragistics.Win.UltraWinGrid.UltraCombo
    Public WithEvents cboNamedSearch As Infragistics.Win.UltraWinGrid.UltraCombo
    Public WithEvents cboEmployeeName As Infragistics.Win.UltraWinGrid.UltraCombo
    Public WithEvents cboCalcType As System.Windows.Forms.ComboBox
    Public WithEvents cboCalcValue As Infragistics.Win.UltraWinGrid.UltraCombo
    Public WithEvents cmdBuild As System.Windows.Forms.Button
    Public WithEvents Label10 As System.Windows.Forms.Label
    Public WithEvents Label8 As System.Windows.Forms.Label
    Public WithEvents Label7 As System.Windows.Forms.Label
    Public WithEvents Label6 As System.Windows.Forms.Label
    Public WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents lblStarting As System.Windows.Forms.Label
    Public WithEvents frmEntry As System.Windows.Forms.GroupBox
    Public WithEvents cmdCancel As System.Windows.Forms.Button
    Public WithEvents cmdOK As System.Windows.Forms.Button
    Public WithEvents Label11 As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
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
        Dim Appearance17 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance13 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance14 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance15 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance16 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance18 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance19 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance20 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance21 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance22 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance23 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance24 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance25 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.frmEntry = New System.Windows.Forms.GroupBox()
        Me.txtCalcDescr = New System.Windows.Forms.TextBox()
        Me.chkShowCount = New System.Windows.Forms.CheckBox()
        Me.txtSequence = New System.Windows.Forms.TextBox()
        Me.txtSearchDescr = New System.Windows.Forms.TextBox()
        Me.cboDataCenter = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.cboNamedSearch = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.cboEmployeeName = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.cboCalcType = New System.Windows.Forms.ComboBox()
        Me.cboCalcValue = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.cmdBuild = New System.Windows.Forms.Button()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblStarting = New System.Windows.Forms.Label()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.Label11 = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
        Me.frmEntry.SuspendLayout()
        CType(Me.cboDataCenter, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboNamedSearch, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboEmployeeName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboCalcValue, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label11, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'frmEntry
        '
        Me.frmEntry.BackColor = System.Drawing.SystemColors.Control
        Me.frmEntry.Controls.Add(Me.txtCalcDescr)
        Me.frmEntry.Controls.Add(Me.chkShowCount)
        Me.frmEntry.Controls.Add(Me.txtSequence)
        Me.frmEntry.Controls.Add(Me.txtSearchDescr)
        Me.frmEntry.Controls.Add(Me.cboDataCenter)
        Me.frmEntry.Controls.Add(Me.cboNamedSearch)
        Me.frmEntry.Controls.Add(Me.cboEmployeeName)
        Me.frmEntry.Controls.Add(Me.cboCalcType)
        Me.frmEntry.Controls.Add(Me.cboCalcValue)
        Me.frmEntry.Controls.Add(Me.cmdBuild)
        Me.frmEntry.Controls.Add(Me.Label10)
        Me.frmEntry.Controls.Add(Me.Label8)
        Me.frmEntry.Controls.Add(Me.Label7)
        Me.frmEntry.Controls.Add(Me.Label6)
        Me.frmEntry.Controls.Add(Me.Label5)
        Me.frmEntry.Controls.Add(Me.Label4)
        Me.frmEntry.Controls.Add(Me.Label3)
        Me.frmEntry.Controls.Add(Me.Label2)
        Me.frmEntry.Controls.Add(Me.Label1)
        Me.frmEntry.Controls.Add(Me.lblStarting)
        Me.frmEntry.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frmEntry.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frmEntry.Location = New System.Drawing.Point(8, 4)
        Me.frmEntry.Name = "frmEntry"
        Me.frmEntry.Padding = New System.Windows.Forms.Padding(0)
        Me.frmEntry.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.frmEntry.Size = New System.Drawing.Size(417, 304)
        Me.frmEntry.TabIndex = 13
        Me.frmEntry.TabStop = False
        Me.frmEntry.Text = "Home Page Contents"
        '
        'txtCalcDescr
        '
        Me.txtCalcDescr.AcceptsReturn = True
        Me.txtCalcDescr.BackColor = System.Drawing.SystemColors.Window
        Me.txtCalcDescr.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtCalcDescr.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCalcDescr.ForeColor = System.Drawing.Color.Black
        Me.txtCalcDescr.Location = New System.Drawing.Point(117, 214)
        Me.txtCalcDescr.MaxLength = 0
        Me.txtCalcDescr.Name = "txtCalcDescr"
        Me.txtCalcDescr.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtCalcDescr.Size = New System.Drawing.Size(284, 20)
        Me.txtCalcDescr.TabIndex = 6
        '
        'chkShowCount
        '
        Me.chkShowCount.BackColor = System.Drawing.SystemColors.Control
        Me.chkShowCount.Checked = True
        Me.chkShowCount.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkShowCount.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkShowCount.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkShowCount.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkShowCount.Location = New System.Drawing.Point(333, 192)
        Me.chkShowCount.Name = "chkShowCount"
        Me.chkShowCount.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkShowCount.Size = New System.Drawing.Size(29, 15)
        Me.chkShowCount.TabIndex = 5
        Me.chkShowCount.UseVisualStyleBackColor = True
        '
        'txtSequence
        '
        Me.txtSequence.AcceptsReturn = True
        Me.txtSequence.BackColor = System.Drawing.SystemColors.Window
        Me.txtSequence.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtSequence.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSequence.ForeColor = System.Drawing.Color.Black
        Me.txtSequence.Location = New System.Drawing.Point(117, 188)
        Me.txtSequence.MaxLength = 0
        Me.txtSequence.Name = "txtSequence"
        Me.txtSequence.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtSequence.Size = New System.Drawing.Size(112, 20)
        Me.txtSequence.TabIndex = 4
        '
        'txtSearchDescr
        '
        Me.txtSearchDescr.AcceptsReturn = True
        Me.txtSearchDescr.BackColor = System.Drawing.SystemColors.Window
        Me.txtSearchDescr.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtSearchDescr.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSearchDescr.ForeColor = System.Drawing.Color.Black
        Me.txtSearchDescr.Location = New System.Drawing.Point(93, 110)
        Me.txtSearchDescr.MaxLength = 70
        Me.txtSearchDescr.Name = "txtSearchDescr"
        Me.txtSearchDescr.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtSearchDescr.Size = New System.Drawing.Size(308, 20)
        Me.txtSearchDescr.TabIndex = 2
        '
        'cboDataCenter
        '
        Me.cboDataCenter.CheckedListSettings.CheckStateMember = ""
        Appearance1.BackColor = System.Drawing.SystemColors.Window
        Me.cboDataCenter.DisplayLayout.Appearance = Appearance1
        Me.cboDataCenter.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.cboDataCenter.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance2.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance2.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance2.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance2.BorderColor = System.Drawing.SystemColors.Window
        Me.cboDataCenter.DisplayLayout.GroupByBox.Appearance = Appearance2
        Appearance3.ForeColor = System.Drawing.SystemColors.GrayText
        Me.cboDataCenter.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance3
        Me.cboDataCenter.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance4.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance4.BackColor2 = System.Drawing.SystemColors.Control
        Appearance4.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance4.ForeColor = System.Drawing.SystemColors.GrayText
        Me.cboDataCenter.DisplayLayout.GroupByBox.PromptAppearance = Appearance4
        Me.cboDataCenter.DisplayLayout.MaxColScrollRegions = 1
        Me.cboDataCenter.DisplayLayout.MaxRowScrollRegions = 1
        Appearance5.BackColor = System.Drawing.SystemColors.Window
        Appearance5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cboDataCenter.DisplayLayout.Override.ActiveCellAppearance = Appearance5
        Appearance6.BackColor = System.Drawing.SystemColors.Highlight
        Appearance6.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.cboDataCenter.DisplayLayout.Override.ActiveRowAppearance = Appearance6
        Me.cboDataCenter.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.cboDataCenter.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance7.BackColor = System.Drawing.SystemColors.Window
        Me.cboDataCenter.DisplayLayout.Override.CardAreaAppearance = Appearance7
        Appearance8.BorderColor = System.Drawing.Color.Silver
        Appearance8.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.cboDataCenter.DisplayLayout.Override.CellAppearance = Appearance8
        Me.cboDataCenter.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.cboDataCenter.DisplayLayout.Override.CellPadding = 0
        Appearance9.BackColor = System.Drawing.SystemColors.Control
        Appearance9.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance9.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance9.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance9.BorderColor = System.Drawing.SystemColors.Window
        Me.cboDataCenter.DisplayLayout.Override.GroupByRowAppearance = Appearance9
        Appearance10.TextHAlignAsString = "Left"
        Me.cboDataCenter.DisplayLayout.Override.HeaderAppearance = Appearance10
        Me.cboDataCenter.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.cboDataCenter.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cboDataCenter.DisplayLayout.Override.HotTrackRowAppearance = Appearance11
        Appearance12.BackColor = System.Drawing.SystemColors.Window
        Appearance12.BorderColor = System.Drawing.Color.Silver
        Me.cboDataCenter.DisplayLayout.Override.RowAppearance = Appearance12
        Me.cboDataCenter.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance17.BackColor = System.Drawing.SystemColors.ControlLight
        Me.cboDataCenter.DisplayLayout.Override.TemplateAddRowAppearance = Appearance17
        Me.cboDataCenter.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.cboDataCenter.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.cboDataCenter.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.cboDataCenter.DropDownStyle = Infragistics.Win.UltraWinGrid.UltraComboStyle.DropDownList
        Me.cboDataCenter.Location = New System.Drawing.Point(93, 24)
        Me.cboDataCenter.Name = "cboDataCenter"
        Me.cboDataCenter.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboDataCenter.Size = New System.Drawing.Size(308, 22)
        Me.cboDataCenter.TabIndex = 0
        '
        'cboNamedSearch
        '
        Me.cboNamedSearch.CheckedListSettings.CheckStateMember = ""
        Appearance13.BackColor = System.Drawing.SystemColors.Window
        Appearance13.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.cboNamedSearch.DisplayLayout.Appearance = Appearance13
        Me.cboNamedSearch.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.cboNamedSearch.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance14.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance14.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance14.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance14.BorderColor = System.Drawing.SystemColors.Window
        Me.cboNamedSearch.DisplayLayout.GroupByBox.Appearance = Appearance14
        Appearance15.ForeColor = System.Drawing.SystemColors.GrayText
        Me.cboNamedSearch.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance15
        Me.cboNamedSearch.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance16.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance16.BackColor2 = System.Drawing.SystemColors.Control
        Appearance16.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance16.ForeColor = System.Drawing.SystemColors.GrayText
        Me.cboNamedSearch.DisplayLayout.GroupByBox.PromptAppearance = Appearance16
        Me.cboNamedSearch.DisplayLayout.MaxColScrollRegions = 1
        Me.cboNamedSearch.DisplayLayout.MaxRowScrollRegions = 1
        Appearance18.BackColor = System.Drawing.SystemColors.Window
        Appearance18.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cboNamedSearch.DisplayLayout.Override.ActiveCellAppearance = Appearance18
        Appearance19.BackColor = System.Drawing.SystemColors.Highlight
        Appearance19.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.cboNamedSearch.DisplayLayout.Override.ActiveRowAppearance = Appearance19
        Me.cboNamedSearch.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.cboNamedSearch.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance20.BackColor = System.Drawing.SystemColors.Window
        Me.cboNamedSearch.DisplayLayout.Override.CardAreaAppearance = Appearance20
        Appearance21.BorderColor = System.Drawing.Color.Silver
        Appearance21.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.cboNamedSearch.DisplayLayout.Override.CellAppearance = Appearance21
        Me.cboNamedSearch.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.cboNamedSearch.DisplayLayout.Override.CellPadding = 0
        Appearance22.BackColor = System.Drawing.SystemColors.Control
        Appearance22.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance22.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance22.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance22.BorderColor = System.Drawing.SystemColors.Window
        Me.cboNamedSearch.DisplayLayout.Override.GroupByRowAppearance = Appearance22
        Appearance23.TextHAlignAsString = "Left"
        Me.cboNamedSearch.DisplayLayout.Override.HeaderAppearance = Appearance23
        Me.cboNamedSearch.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.cboNamedSearch.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance24.BackColor = System.Drawing.SystemColors.Window
        Appearance24.BorderColor = System.Drawing.Color.Silver
        Me.cboNamedSearch.DisplayLayout.Override.RowAppearance = Appearance24
        Me.cboNamedSearch.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance25.BackColor = System.Drawing.SystemColors.ControlLight
        Me.cboNamedSearch.DisplayLayout.Override.TemplateAddRowAppearance = Appearance25
        Me.cboNamedSearch.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.cboNamedSearch.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.cboNamedSearch.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.cboNamedSearch.DropDownStyle = Infragistics.Win.UltraWinGrid.UltraComboStyle.DropDownList
        Me.cboNamedSearch.Location = New System.Drawing.Point(93, 52)
        Me.cboNamedSearch.Name = "cboNamedSearch"
        Me.cboNamedSearch.Size = New System.Drawing.Size(308, 22)
        Me.cboNamedSearch.TabIndex = 1
        '
        'cboEmployeeName
        '
        Me.cboEmployeeName.CheckedListSettings.CheckStateMember = ""
        Me.cboEmployeeName.DisplayLayout.Appearance = Appearance13
        Me.cboEmployeeName.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.cboEmployeeName.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Me.cboEmployeeName.DisplayLayout.GroupByBox.Appearance = Appearance14
        Me.cboEmployeeName.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance15
        Me.cboEmployeeName.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.cboEmployeeName.DisplayLayout.GroupByBox.PromptAppearance = Appearance16
        Me.cboEmployeeName.DisplayLayout.MaxColScrollRegions = 1
        Me.cboEmployeeName.DisplayLayout.MaxRowScrollRegions = 1
        Me.cboEmployeeName.DisplayLayout.Override.ActiveCellAppearance = Appearance18
        Me.cboEmployeeName.DisplayLayout.Override.ActiveRowAppearance = Appearance19
        Me.cboEmployeeName.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.cboEmployeeName.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.cboEmployeeName.DisplayLayout.Override.CardAreaAppearance = Appearance20
        Me.cboEmployeeName.DisplayLayout.Override.CellAppearance = Appearance21
        Me.cboEmployeeName.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.cboEmployeeName.DisplayLayout.Override.CellPadding = 0
        Me.cboEmployeeName.DisplayLayout.Override.GroupByRowAppearance = Appearance22
        Me.cboEmployeeName.DisplayLayout.Override.HeaderAppearance = Appearance23
        Me.cboEmployeeName.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.cboEmployeeName.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Me.cboEmployeeName.DisplayLayout.Override.RowAppearance = Appearance24
        Me.cboEmployeeName.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Me.cboEmployeeName.DisplayLayout.Override.TemplateAddRowAppearance = Appearance25
        Me.cboEmployeeName.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.cboEmployeeName.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.cboEmployeeName.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.cboEmployeeName.DropDownStyle = Infragistics.Win.UltraWinGrid.UltraComboStyle.DropDownList
        Me.cboEmployeeName.Location = New System.Drawing.Point(93, 136)
        Me.cboEmployeeName.Name = "cboEmployeeName"
        Me.cboEmployeeName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboEmployeeName.Size = New System.Drawing.Size(308, 22)
        Me.cboEmployeeName.TabIndex = 3
        '
        'cboCalcType
        '
        Me.cboCalcType.BackColor = System.Drawing.SystemColors.Window
        Me.cboCalcType.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboCalcType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCalcType.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboCalcType.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboCalcType.Location = New System.Drawing.Point(117, 268)
        Me.cboCalcType.Name = "cboCalcType"
        Me.cboCalcType.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboCalcType.Size = New System.Drawing.Size(284, 21)
        Me.cboCalcType.TabIndex = 7
        '
        'cboCalcValue
        '
        Me.cboCalcValue.CheckedListSettings.CheckStateMember = ""
        Me.cboCalcValue.DisplayLayout.Appearance = Appearance13
        Me.cboCalcValue.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.cboCalcValue.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Me.cboCalcValue.DisplayLayout.GroupByBox.Appearance = Appearance14
        Me.cboCalcValue.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance15
        Me.cboCalcValue.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.cboCalcValue.DisplayLayout.GroupByBox.PromptAppearance = Appearance16
        Me.cboCalcValue.DisplayLayout.MaxColScrollRegions = 1
        Me.cboCalcValue.DisplayLayout.MaxRowScrollRegions = 1
        Me.cboCalcValue.DisplayLayout.Override.ActiveCellAppearance = Appearance18
        Me.cboCalcValue.DisplayLayout.Override.ActiveRowAppearance = Appearance19
        Me.cboCalcValue.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.cboCalcValue.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.cboCalcValue.DisplayLayout.Override.CardAreaAppearance = Appearance20
        Me.cboCalcValue.DisplayLayout.Override.CellAppearance = Appearance21
        Me.cboCalcValue.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.cboCalcValue.DisplayLayout.Override.CellPadding = 0
        Me.cboCalcValue.DisplayLayout.Override.GroupByRowAppearance = Appearance22
        Me.cboCalcValue.DisplayLayout.Override.HeaderAppearance = Appearance23
        Me.cboCalcValue.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.cboCalcValue.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Me.cboCalcValue.DisplayLayout.Override.RowAppearance = Appearance24
        Me.cboCalcValue.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Me.cboCalcValue.DisplayLayout.Override.TemplateAddRowAppearance = Appearance25
        Me.cboCalcValue.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.cboCalcValue.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.cboCalcValue.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.cboCalcValue.DropDownStyle = Infragistics.Win.UltraWinGrid.UltraComboStyle.DropDownList
        Me.cboCalcValue.Location = New System.Drawing.Point(117, 240)
        Me.cboCalcValue.Name = "cboCalcValue"
        Me.cboCalcValue.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboCalcValue.Size = New System.Drawing.Size(284, 22)
        Me.cboCalcValue.TabIndex = 8
        '
        'cmdBuild
        '
        Me.cmdBuild.AutoSize = True
        Me.cmdBuild.Location = New System.Drawing.Point(249, 77)
        Me.cmdBuild.Name = "cmdBuild"
        Me.cmdBuild.Size = New System.Drawing.Size(152, 23)
        Me.cmdBuild.TabIndex = 26
        Me.cmdBuild.Text = "Maintain Named Searches"
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.SystemColors.Control
        Me.Label10.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label10.Location = New System.Drawing.Point(6, 168)
        Me.Label10.Name = "Label10"
        Me.Label10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label10.Size = New System.Drawing.Size(88, 17)
        Me.Label10.TabIndex = 38
        Me.Label10.Text = "Display Options:"
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.SystemColors.Control
        Me.Label8.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label8.Location = New System.Drawing.Point(18, 242)
        Me.Label8.Name = "Label8"
        Me.Label8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label8.Size = New System.Drawing.Size(94, 17)
        Me.Label8.TabIndex = 22
        Me.Label8.Text = "Calculation Value: "
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.SystemColors.Control
        Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(18, 270)
        Me.Label7.Name = "Label7"
        Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label7.Size = New System.Drawing.Size(94, 17)
        Me.Label7.TabIndex = 21
        Me.Label7.Text = "Calculation Type: "
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.SystemColors.Control
        Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(18, 216)
        Me.Label6.Name = "Label6"
        Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label6.Size = New System.Drawing.Size(94, 17)
        Me.Label6.TabIndex = 20
        Me.Label6.Text = "Calculation Label: "
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(255, 192)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(69, 17)
        Me.Label5.TabIndex = 19
        Me.Label5.Text = "Show Count:"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(6, 139)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(81, 17)
        Me.Label4.TabIndex = 18
        Me.Label4.Text = "User(s): "
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(18, 192)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(94, 17)
        Me.Label3.TabIndex = 17
        Me.Label3.Text = "Order Number: "
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(6, 112)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(81, 17)
        Me.Label2.TabIndex = 16
        Me.Label2.Text = "Display Name:"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(6, 55)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(81, 17)
        Me.Label1.TabIndex = 15
        Me.Label1.Text = "Named Search: "
        '
        'lblStarting
        '
        Me.lblStarting.BackColor = System.Drawing.SystemColors.Control
        Me.lblStarting.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblStarting.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStarting.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblStarting.Location = New System.Drawing.Point(6, 27)
        Me.lblStarting.Name = "lblStarting"
        Me.lblStarting.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblStarting.Size = New System.Drawing.Size(81, 17)
        Me.lblStarting.TabIndex = 14
        Me.lblStarting.Text = "Data Center: "
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(348, 316)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(75, 23)
        Me.cmdCancel.TabIndex = 10
        Me.cmdCancel.Text = "Cancel"
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(265, 316)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(75, 23)
        Me.cmdOK.TabIndex = 9
        Me.cmdOK.Text = "OK"
        '
        'HomeEditForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(435, 350)
        Me.Controls.Add(Me.frmEntry)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.HelpButton = True
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(918, 463)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "HomeEditForm"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Home Page Contents"
        Me.frmEntry.ResumeLayout(False)
        Me.frmEntry.PerformLayout()
        CType(Me.cboDataCenter, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboNamedSearch, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboEmployeeName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboCalcValue, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label11, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
#End Region
End Class
