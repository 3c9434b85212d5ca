<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ImportSelectFieldsForm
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
        Me.components = New System.ComponentModel.Container
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance27 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance28 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance29 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance30 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance31 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance32 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance38 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance57 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance58 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance59 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance60 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance61 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance62 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance63 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance64 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance65 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance66 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance67 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance68 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance69 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance37 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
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
        Dim Appearance26 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance52 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance53 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance54 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance55 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance56 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance70 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance33 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance34 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance35 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance36 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance71 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance39 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance72 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance73 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance74 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance75 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance76 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance40 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance41 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance42 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance43 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance44 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance45 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance46 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance47 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance48 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance49 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance50 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance51 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim RowScrollRegion1 As Infragistics.Win.UltraWinGrid.RowScrollRegion = New Infragistics.Win.UltraWinGrid.RowScrollRegion(0)
        Dim RowScrollRegion2 As Infragistics.Win.UltraWinGrid.RowScrollRegion = New Infragistics.Win.UltraWinGrid.RowScrollRegion(39)
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.btnCancel = New System.Windows.Forms.Button
        Me.OK_Button = New System.Windows.Forms.Button
        Me.chkFirstRowContainsFieldNames = New System.Windows.Forms.CheckBox
        Me.ultraGrid = New Infragistics.Win.UltraWinGrid.UltraGrid
        Me.ugbDefaultKeyFields = New Infragistics.Win.Misc.UltraGroupBox
        Me.ucAssignedTo = New Infragistics.Win.UltraWinGrid.UltraCombo
        Me.ucSource = New Infragistics.Win.UltraWinGrid.UltraCombo
        Me.ucTerritory = New Infragistics.Win.UltraWinGrid.UltraCombo
        Me.ucContact = New Infragistics.Win.UltraWinGrid.UltraCombo
        Me.ulAssignedTo = New Infragistics.Win.Misc.UltraLabel
        Me.ulContact = New Infragistics.Win.Misc.UltraLabel
        Me.ulTerritory = New Infragistics.Win.Misc.UltraLabel
        Me.ulSource = New Infragistics.Win.Misc.UltraLabel
        Me.ImportSelectFieldsForm_Fill_Panel = New System.Windows.Forms.Panel
        Me.Label1 = New System.Windows.Forms.Label
        Me.cboContactsFieldList = New Infragistics.Win.UltraWinGrid.UltraDropDown
        Me.NavPanel = New System.Windows.Forms.Panel
        Me.btnFirst = New System.Windows.Forms.Button
        Me.btnPrevious = New System.Windows.Forms.Button
        Me.btnLast = New System.Windows.Forms.Button
        Me.btnNext = New System.Windows.Forms.Button
        Me.UltraPanel1 = New Infragistics.Win.Misc.UltraPanel
        Me.cboLookupFields = New AxctlComboBoxArray(Me.components)
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.ultraGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ugbDefaultKeyFields, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ugbDefaultKeyFields.SuspendLayout()
        CType(Me.ucAssignedTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ucSource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ucTerritory, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ucContact, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ImportSelectFieldsForm_Fill_Panel.SuspendLayout()
        CType(Me.cboContactsFieldList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.NavPanel.SuspendLayout()
        Me.UltraPanel1.ClientArea.SuspendLayout()
        Me.UltraPanel1.SuspendLayout()
        CType(Me.cboLookupFields, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel1.Controls.Add(Me.btnCancel, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(121, 485)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(156, 29)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(83, 3)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(67, 23)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "Cancel"
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Location = New System.Drawing.Point(5, 3)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(67, 23)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "OK"
        '
        'chkFirstRowContainsFieldNames
        '
        Me.chkFirstRowContainsFieldNames.BackColor = System.Drawing.SystemColors.Control
        Me.chkFirstRowContainsFieldNames.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkFirstRowContainsFieldNames.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkFirstRowContainsFieldNames.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkFirstRowContainsFieldNames.Location = New System.Drawing.Point(289, 3)
        Me.chkFirstRowContainsFieldNames.Name = "chkFirstRowContainsFieldNames"
        Me.chkFirstRowContainsFieldNames.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkFirstRowContainsFieldNames.Size = New System.Drawing.Size(403, 27)
        Me.chkFirstRowContainsFieldNames.TabIndex = 23
        Me.chkFirstRowContainsFieldNames.Text = "Do NOT Import the First Row of the Source file, Since it Contains Field Names"
        Me.chkFirstRowContainsFieldNames.UseVisualStyleBackColor = False
        '
        'ultraGrid
        '
        Appearance1.BackColor = System.Drawing.SystemColors.Window
        Appearance1.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.ultraGrid.DisplayLayout.Appearance = Appearance1
        Me.ultraGrid.DisplayLayout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ResizeAllColumns
        Me.ultraGrid.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.ultraGrid.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance2.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance2.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance2.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance2.BorderColor = System.Drawing.SystemColors.Window
        Me.ultraGrid.DisplayLayout.GroupByBox.Appearance = Appearance2
        Appearance3.ForeColor = System.Drawing.SystemColors.GrayText
        Me.ultraGrid.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance3
        Me.ultraGrid.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance4.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance4.BackColor2 = System.Drawing.SystemColors.Control
        Appearance4.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance4.ForeColor = System.Drawing.SystemColors.GrayText
        Me.ultraGrid.DisplayLayout.GroupByBox.PromptAppearance = Appearance4
        Me.ultraGrid.DisplayLayout.MaxColScrollRegions = 1
        Me.ultraGrid.DisplayLayout.MaxRowScrollRegions = 1
        Appearance5.BackColor = System.Drawing.SystemColors.Window
        Appearance5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ultraGrid.DisplayLayout.Override.ActiveCellAppearance = Appearance5
        Appearance6.BackColor = System.Drawing.SystemColors.Highlight
        Appearance6.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.ultraGrid.DisplayLayout.Override.ActiveRowAppearance = Appearance6
        Me.ultraGrid.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.ultraGrid.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance27.BackColor = System.Drawing.SystemColors.Window
        Me.ultraGrid.DisplayLayout.Override.CardAreaAppearance = Appearance27
        Appearance28.BorderColor = System.Drawing.Color.Silver
        Appearance28.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.ultraGrid.DisplayLayout.Override.CellAppearance = Appearance28
        Me.ultraGrid.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.ultraGrid.DisplayLayout.Override.CellPadding = 0
        Appearance29.BackColor = System.Drawing.SystemColors.Control
        Appearance29.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance29.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance29.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance29.BorderColor = System.Drawing.SystemColors.Window
        Me.ultraGrid.DisplayLayout.Override.GroupByRowAppearance = Appearance29
        Appearance30.TextHAlignAsString = "Left"
        Me.ultraGrid.DisplayLayout.Override.HeaderAppearance = Appearance30
        Me.ultraGrid.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.ultraGrid.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance31.BackColor = System.Drawing.SystemColors.Window
        Appearance31.BorderColor = System.Drawing.Color.Silver
        Me.ultraGrid.DisplayLayout.Override.RowAppearance = Appearance31
        Me.ultraGrid.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance32.BackColor = System.Drawing.SystemColors.ControlLight
        Me.ultraGrid.DisplayLayout.Override.TemplateAddRowAppearance = Appearance32
        Me.ultraGrid.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.ultraGrid.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.ultraGrid.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.ultraGrid.Dock = System.Windows.Forms.DockStyle.Top
        Me.ultraGrid.Location = New System.Drawing.Point(0, 0)
        Me.ultraGrid.Name = "ultraGrid"
        Me.ultraGrid.Size = New System.Drawing.Size(839, 307)
        Me.ultraGrid.TabIndex = 28
        Me.ultraGrid.Text = "ultraGrid"
        '
        'ugbDefaultKeyFields
        '
        Appearance38.BackColor = System.Drawing.Color.Transparent
        Me.ugbDefaultKeyFields.Appearance = Appearance38
        Me.ugbDefaultKeyFields.CaptionAlignment = Infragistics.Win.Misc.GroupBoxCaptionAlignment.Near
        Me.ugbDefaultKeyFields.Controls.Add(Me.ucAssignedTo)
        Me.ugbDefaultKeyFields.Controls.Add(Me.ucSource)
        Me.ugbDefaultKeyFields.Controls.Add(Me.ucTerritory)
        Me.ugbDefaultKeyFields.Controls.Add(Me.ucContact)
        Me.ugbDefaultKeyFields.Controls.Add(Me.ulAssignedTo)
        Me.ugbDefaultKeyFields.Controls.Add(Me.ulContact)
        Me.ugbDefaultKeyFields.Controls.Add(Me.ulTerritory)
        Me.ugbDefaultKeyFields.Controls.Add(Me.ulSource)
        Me.ugbDefaultKeyFields.HeaderPosition = Infragistics.Win.Misc.GroupBoxHeaderPosition.TopOnBorder
        Me.ugbDefaultKeyFields.Location = New System.Drawing.Point(390, 374)
        Me.ugbDefaultKeyFields.Name = "ugbDefaultKeyFields"
        Me.ugbDefaultKeyFields.Size = New System.Drawing.Size(391, 172)
        Me.ugbDefaultKeyFields.TabIndex = 30
        Me.ugbDefaultKeyFields.Text = "Default Key Fields"
        '
        'ucAssignedTo
        '
        Me.ucAssignedTo.CheckedListSettings.CheckStateMember = ""
        Appearance57.BackColor = System.Drawing.SystemColors.Window
        Appearance57.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.ucAssignedTo.DisplayLayout.Appearance = Appearance57
        Me.ucAssignedTo.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.ucAssignedTo.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance58.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance58.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance58.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance58.BorderColor = System.Drawing.SystemColors.Window
        Me.ucAssignedTo.DisplayLayout.GroupByBox.Appearance = Appearance58
        Appearance59.ForeColor = System.Drawing.SystemColors.GrayText
        Me.ucAssignedTo.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance59
        Me.ucAssignedTo.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance60.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance60.BackColor2 = System.Drawing.SystemColors.Control
        Appearance60.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance60.ForeColor = System.Drawing.SystemColors.GrayText
        Me.ucAssignedTo.DisplayLayout.GroupByBox.PromptAppearance = Appearance60
        Me.ucAssignedTo.DisplayLayout.MaxColScrollRegions = 1
        Me.ucAssignedTo.DisplayLayout.MaxRowScrollRegions = 1
        Appearance61.BackColor = System.Drawing.SystemColors.Window
        Appearance61.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ucAssignedTo.DisplayLayout.Override.ActiveCellAppearance = Appearance61
        Appearance62.BackColor = System.Drawing.SystemColors.Highlight
        Appearance62.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.ucAssignedTo.DisplayLayout.Override.ActiveRowAppearance = Appearance62
        Me.ucAssignedTo.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.ucAssignedTo.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance63.BackColor = System.Drawing.SystemColors.Window
        Me.ucAssignedTo.DisplayLayout.Override.CardAreaAppearance = Appearance63
        Appearance64.BorderColor = System.Drawing.Color.Silver
        Appearance64.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.ucAssignedTo.DisplayLayout.Override.CellAppearance = Appearance64
        Me.ucAssignedTo.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.ucAssignedTo.DisplayLayout.Override.CellPadding = 0
        Appearance65.BackColor = System.Drawing.SystemColors.Control
        Appearance65.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance65.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance65.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance65.BorderColor = System.Drawing.SystemColors.Window
        Me.ucAssignedTo.DisplayLayout.Override.GroupByRowAppearance = Appearance65
        Appearance66.TextHAlignAsString = "Left"
        Me.ucAssignedTo.DisplayLayout.Override.HeaderAppearance = Appearance66
        Me.ucAssignedTo.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.ucAssignedTo.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance67.BackColor = System.Drawing.SystemColors.Window
        Appearance67.BorderColor = System.Drawing.Color.Silver
        Me.ucAssignedTo.DisplayLayout.Override.RowAppearance = Appearance67
        Me.ucAssignedTo.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance68.BackColor = System.Drawing.SystemColors.ControlLight
        Me.ucAssignedTo.DisplayLayout.Override.TemplateAddRowAppearance = Appearance68
        Me.ucAssignedTo.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.ucAssignedTo.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.ucAssignedTo.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.ucAssignedTo.Location = New System.Drawing.Point(104, 130)
        Me.ucAssignedTo.Name = "ucAssignedTo"
        Me.ucAssignedTo.Size = New System.Drawing.Size(261, 22)
        Me.ucAssignedTo.TabIndex = 7
        Me.ucAssignedTo.Text = "UltraCombo4"
        '
        'ucSource
        '
        Me.ucSource.CheckedListSettings.CheckStateMember = ""
        Appearance69.BackColor = System.Drawing.SystemColors.Window
        Appearance69.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.ucSource.DisplayLayout.Appearance = Appearance69
        Me.ucSource.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.ucSource.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance37.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance37.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance37.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance37.BorderColor = System.Drawing.SystemColors.Window
        Me.ucSource.DisplayLayout.GroupByBox.Appearance = Appearance37
        Appearance7.ForeColor = System.Drawing.SystemColors.GrayText
        Me.ucSource.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance7
        Me.ucSource.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance8.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance8.BackColor2 = System.Drawing.SystemColors.Control
        Appearance8.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance8.ForeColor = System.Drawing.SystemColors.GrayText
        Me.ucSource.DisplayLayout.GroupByBox.PromptAppearance = Appearance8
        Me.ucSource.DisplayLayout.MaxColScrollRegions = 1
        Me.ucSource.DisplayLayout.MaxRowScrollRegions = 1
        Appearance9.BackColor = System.Drawing.SystemColors.Window
        Appearance9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ucSource.DisplayLayout.Override.ActiveCellAppearance = Appearance9
        Appearance10.BackColor = System.Drawing.SystemColors.Highlight
        Appearance10.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.ucSource.DisplayLayout.Override.ActiveRowAppearance = Appearance10
        Me.ucSource.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.ucSource.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance11.BackColor = System.Drawing.SystemColors.Window
        Me.ucSource.DisplayLayout.Override.CardAreaAppearance = Appearance11
        Appearance12.BorderColor = System.Drawing.Color.Silver
        Appearance12.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.ucSource.DisplayLayout.Override.CellAppearance = Appearance12
        Me.ucSource.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.ucSource.DisplayLayout.Override.CellPadding = 0
        Appearance13.BackColor = System.Drawing.SystemColors.Control
        Appearance13.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance13.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance13.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance13.BorderColor = System.Drawing.SystemColors.Window
        Me.ucSource.DisplayLayout.Override.GroupByRowAppearance = Appearance13
        Appearance14.TextHAlignAsString = "Left"
        Me.ucSource.DisplayLayout.Override.HeaderAppearance = Appearance14
        Me.ucSource.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.ucSource.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance15.BackColor = System.Drawing.SystemColors.Window
        Appearance15.BorderColor = System.Drawing.Color.Silver
        Me.ucSource.DisplayLayout.Override.RowAppearance = Appearance15
        Me.ucSource.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance16.BackColor = System.Drawing.SystemColors.ControlLight
        Me.ucSource.DisplayLayout.Override.TemplateAddRowAppearance = Appearance16
        Me.ucSource.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.ucSource.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.ucSource.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.ucSource.Location = New System.Drawing.Point(103, 57)
        Me.ucSource.Name = "ucSource"
        Me.ucSource.Size = New System.Drawing.Size(262, 22)
        Me.ucSource.TabIndex = 6
        Me.ucSource.Text = "UltraCombo3"
        '
        'ucTerritory
        '
        Me.ucTerritory.CheckedListSettings.CheckStateMember = ""
        Appearance17.BackColor = System.Drawing.SystemColors.Window
        Appearance17.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.ucTerritory.DisplayLayout.Appearance = Appearance17
        Me.ucTerritory.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.ucTerritory.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance18.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance18.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance18.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance18.BorderColor = System.Drawing.SystemColors.Window
        Me.ucTerritory.DisplayLayout.GroupByBox.Appearance = Appearance18
        Appearance19.ForeColor = System.Drawing.SystemColors.GrayText
        Me.ucTerritory.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance19
        Me.ucTerritory.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance20.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance20.BackColor2 = System.Drawing.SystemColors.Control
        Appearance20.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance20.ForeColor = System.Drawing.SystemColors.GrayText
        Me.ucTerritory.DisplayLayout.GroupByBox.PromptAppearance = Appearance20
        Me.ucTerritory.DisplayLayout.MaxColScrollRegions = 1
        Me.ucTerritory.DisplayLayout.MaxRowScrollRegions = 1
        Appearance21.BackColor = System.Drawing.SystemColors.Window
        Appearance21.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ucTerritory.DisplayLayout.Override.ActiveCellAppearance = Appearance21
        Appearance22.BackColor = System.Drawing.SystemColors.Highlight
        Appearance22.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.ucTerritory.DisplayLayout.Override.ActiveRowAppearance = Appearance22
        Me.ucTerritory.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.ucTerritory.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance23.BackColor = System.Drawing.SystemColors.Window
        Me.ucTerritory.DisplayLayout.Override.CardAreaAppearance = Appearance23
        Appearance24.BorderColor = System.Drawing.Color.Silver
        Appearance24.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.ucTerritory.DisplayLayout.Override.CellAppearance = Appearance24
        Me.ucTerritory.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.ucTerritory.DisplayLayout.Override.CellPadding = 0
        Appearance25.BackColor = System.Drawing.SystemColors.Control
        Appearance25.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance25.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance25.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance25.BorderColor = System.Drawing.SystemColors.Window
        Me.ucTerritory.DisplayLayout.Override.GroupByRowAppearance = Appearance25
        Appearance26.TextHAlignAsString = "Left"
        Me.ucTerritory.DisplayLayout.Override.HeaderAppearance = Appearance26
        Me.ucTerritory.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.ucTerritory.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance52.BackColor = System.Drawing.SystemColors.Window
        Appearance52.BorderColor = System.Drawing.Color.Silver
        Me.ucTerritory.DisplayLayout.Override.RowAppearance = Appearance52
        Me.ucTerritory.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance53.BackColor = System.Drawing.SystemColors.ControlLight
        Me.ucTerritory.DisplayLayout.Override.TemplateAddRowAppearance = Appearance53
        Me.ucTerritory.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.ucTerritory.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.ucTerritory.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.ucTerritory.Location = New System.Drawing.Point(103, 93)
        Me.ucTerritory.Name = "ucTerritory"
        Me.ucTerritory.Size = New System.Drawing.Size(262, 22)
        Me.ucTerritory.TabIndex = 5
        Me.ucTerritory.Text = "UltraCombo2"
        '
        'ucContact
        '
        Me.ucContact.CheckedListSettings.CheckStateMember = ""
        Appearance54.BackColor = System.Drawing.SystemColors.Window
        Appearance54.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.ucContact.DisplayLayout.Appearance = Appearance54
        Me.ucContact.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.ucContact.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance55.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance55.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance55.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance55.BorderColor = System.Drawing.SystemColors.Window
        Me.ucContact.DisplayLayout.GroupByBox.Appearance = Appearance55
        Appearance56.ForeColor = System.Drawing.SystemColors.GrayText
        Me.ucContact.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance56
        Me.ucContact.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance70.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance70.BackColor2 = System.Drawing.SystemColors.Control
        Appearance70.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance70.ForeColor = System.Drawing.SystemColors.GrayText
        Me.ucContact.DisplayLayout.GroupByBox.PromptAppearance = Appearance70
        Me.ucContact.DisplayLayout.MaxColScrollRegions = 1
        Me.ucContact.DisplayLayout.MaxRowScrollRegions = 1
        Appearance33.BackColor = System.Drawing.SystemColors.Window
        Appearance33.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ucContact.DisplayLayout.Override.ActiveCellAppearance = Appearance33
        Appearance34.BackColor = System.Drawing.SystemColors.Highlight
        Appearance34.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.ucContact.DisplayLayout.Override.ActiveRowAppearance = Appearance34
        Me.ucContact.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.ucContact.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance35.BackColor = System.Drawing.SystemColors.Window
        Me.ucContact.DisplayLayout.Override.CardAreaAppearance = Appearance35
        Appearance36.BorderColor = System.Drawing.Color.Silver
        Appearance36.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.ucContact.DisplayLayout.Override.CellAppearance = Appearance36
        Me.ucContact.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.ucContact.DisplayLayout.Override.CellPadding = 0
        Appearance71.BackColor = System.Drawing.SystemColors.Control
        Appearance71.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance71.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance71.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance71.BorderColor = System.Drawing.SystemColors.Window
        Me.ucContact.DisplayLayout.Override.GroupByRowAppearance = Appearance71
        Appearance39.TextHAlignAsString = "Left"
        Me.ucContact.DisplayLayout.Override.HeaderAppearance = Appearance39
        Me.ucContact.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.ucContact.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance72.BackColor = System.Drawing.SystemColors.Window
        Appearance72.BorderColor = System.Drawing.Color.Silver
        Me.ucContact.DisplayLayout.Override.RowAppearance = Appearance72
        Me.ucContact.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance73.BackColor = System.Drawing.SystemColors.ControlLight
        Me.ucContact.DisplayLayout.Override.TemplateAddRowAppearance = Appearance73
        Me.ucContact.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.ucContact.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.ucContact.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.ucContact.Location = New System.Drawing.Point(104, 24)
        Me.ucContact.Name = "ucContact"
        Me.ucContact.Size = New System.Drawing.Size(262, 22)
        Me.ucContact.TabIndex = 4
        Me.ucContact.Text = "UltraCombo1"
        '
        'ulAssignedTo
        '
        Appearance74.BackColor = System.Drawing.Color.Transparent
        Me.ulAssignedTo.Appearance = Appearance74
        Me.ulAssignedTo.Location = New System.Drawing.Point(24, 128)
        Me.ulAssignedTo.Name = "ulAssignedTo"
        Me.ulAssignedTo.Size = New System.Drawing.Size(74, 22)
        Me.ulAssignedTo.TabIndex = 3
        Me.ulAssignedTo.Text = "Assigned To:"
        '
        'ulContact
        '
        Me.ulContact.Location = New System.Drawing.Point(24, 23)
        Me.ulContact.Name = "ulContact"
        Me.ulContact.Size = New System.Drawing.Size(74, 23)
        Me.ulContact.TabIndex = 0
        Me.ulContact.Text = "Contact Type"
        '
        'ulTerritory
        '
        Appearance75.BackColor = System.Drawing.Color.Transparent
        Me.ulTerritory.Appearance = Appearance75
        Me.ulTerritory.Location = New System.Drawing.Point(24, 93)
        Me.ulTerritory.Name = "ulTerritory"
        Me.ulTerritory.Size = New System.Drawing.Size(74, 23)
        Me.ulTerritory.TabIndex = 1
        Me.ulTerritory.Text = "Territory:"
        '
        'ulSource
        '
        Appearance76.BackColor = System.Drawing.Color.Transparent
        Me.ulSource.Appearance = Appearance76
        Me.ulSource.Location = New System.Drawing.Point(24, 58)
        Me.ulSource.Name = "ulSource"
        Me.ulSource.Size = New System.Drawing.Size(74, 23)
        Me.ulSource.TabIndex = 2
        Me.ulSource.Text = "Source:"
        '
        'ImportSelectFieldsForm_Fill_Panel
        '
        Me.ImportSelectFieldsForm_Fill_Panel.Controls.Add(Me.Label1)
        Me.ImportSelectFieldsForm_Fill_Panel.Controls.Add(Me.cboContactsFieldList)
        Me.ImportSelectFieldsForm_Fill_Panel.Controls.Add(Me.NavPanel)
        Me.ImportSelectFieldsForm_Fill_Panel.Controls.Add(Me.UltraPanel1)
        Me.ImportSelectFieldsForm_Fill_Panel.Controls.Add(Me.ugbDefaultKeyFields)
        Me.ImportSelectFieldsForm_Fill_Panel.Controls.Add(Me.ultraGrid)
        Me.ImportSelectFieldsForm_Fill_Panel.Controls.Add(Me.TableLayoutPanel1)
        Me.ImportSelectFieldsForm_Fill_Panel.Cursor = System.Windows.Forms.Cursors.Default
        Me.ImportSelectFieldsForm_Fill_Panel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ImportSelectFieldsForm_Fill_Panel.Location = New System.Drawing.Point(0, 0)
        Me.ImportSelectFieldsForm_Fill_Panel.Name = "ImportSelectFieldsForm_Fill_Panel"
        Me.ImportSelectFieldsForm_Fill_Panel.Size = New System.Drawing.Size(839, 561)
        Me.ImportSelectFieldsForm_Fill_Panel.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(37, 367)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(327, 23)
        Me.Label1.TabIndex = 36
        Me.Label1.Text = "Scroll Through Data"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cboContactsFieldList
        '
        Appearance40.BackColor = System.Drawing.SystemColors.Window
        Appearance40.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.cboContactsFieldList.DisplayLayout.Appearance = Appearance40
        Me.cboContactsFieldList.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.cboContactsFieldList.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance41.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance41.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance41.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance41.BorderColor = System.Drawing.SystemColors.Window
        Me.cboContactsFieldList.DisplayLayout.GroupByBox.Appearance = Appearance41
        Appearance42.ForeColor = System.Drawing.SystemColors.GrayText
        Me.cboContactsFieldList.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance42
        Me.cboContactsFieldList.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance43.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance43.BackColor2 = System.Drawing.SystemColors.Control
        Appearance43.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance43.ForeColor = System.Drawing.SystemColors.GrayText
        Me.cboContactsFieldList.DisplayLayout.GroupByBox.PromptAppearance = Appearance43
        Me.cboContactsFieldList.DisplayLayout.MaxColScrollRegions = 1
        Me.cboContactsFieldList.DisplayLayout.MaxRowScrollRegions = 1
        Appearance44.BackColor = System.Drawing.SystemColors.Window
        Appearance44.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cboContactsFieldList.DisplayLayout.Override.ActiveCellAppearance = Appearance44
        Appearance45.BackColor = System.Drawing.SystemColors.Highlight
        Appearance45.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.cboContactsFieldList.DisplayLayout.Override.ActiveRowAppearance = Appearance45
        Me.cboContactsFieldList.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.cboContactsFieldList.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance46.BackColor = System.Drawing.SystemColors.Window
        Me.cboContactsFieldList.DisplayLayout.Override.CardAreaAppearance = Appearance46
        Appearance47.BorderColor = System.Drawing.Color.Silver
        Appearance47.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.cboContactsFieldList.DisplayLayout.Override.CellAppearance = Appearance47
        Me.cboContactsFieldList.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.cboContactsFieldList.DisplayLayout.Override.CellPadding = 0
        Appearance48.BackColor = System.Drawing.SystemColors.Control
        Appearance48.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance48.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance48.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance48.BorderColor = System.Drawing.SystemColors.Window
        Me.cboContactsFieldList.DisplayLayout.Override.GroupByRowAppearance = Appearance48
        Appearance49.TextHAlignAsString = "Left"
        Me.cboContactsFieldList.DisplayLayout.Override.HeaderAppearance = Appearance49
        Me.cboContactsFieldList.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.cboContactsFieldList.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance50.BackColor = System.Drawing.SystemColors.Window
        Appearance50.BorderColor = System.Drawing.Color.Silver
        Me.cboContactsFieldList.DisplayLayout.Override.RowAppearance = Appearance50
        Me.cboContactsFieldList.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance51.BackColor = System.Drawing.SystemColors.ControlLight
        Me.cboContactsFieldList.DisplayLayout.Override.TemplateAddRowAppearance = Appearance51
        RowScrollRegion1.FirstRow = Nothing
        RowScrollRegion1.ScrollPosition = 0
        RowScrollRegion2.FirstRow = Nothing
        RowScrollRegion2.ScrollPosition = 0
        Me.cboContactsFieldList.DisplayLayout.RowScrollRegions.Add(RowScrollRegion1)
        Me.cboContactsFieldList.DisplayLayout.RowScrollRegions.Add(RowScrollRegion2)
        Me.cboContactsFieldList.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.cboContactsFieldList.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.cboContactsFieldList.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.cboContactsFieldList.Location = New System.Drawing.Point(247, 106)
        Me.cboContactsFieldList.Name = "cboContactsFieldList"
        Me.cboContactsFieldList.Size = New System.Drawing.Size(424, 80)
        Me.cboContactsFieldList.TabIndex = 35
        Me.cboContactsFieldList.Text = "<<Select Target field, to Import>>"
        Me.cboContactsFieldList.Visible = False
        '
        'NavPanel
        '
        Me.NavPanel.Controls.Add(Me.btnFirst)
        Me.NavPanel.Controls.Add(Me.btnPrevious)
        Me.NavPanel.Controls.Add(Me.btnLast)
        Me.NavPanel.Controls.Add(Me.btnNext)
        Me.NavPanel.Location = New System.Drawing.Point(37, 388)
        Me.NavPanel.Name = "NavPanel"
        Me.NavPanel.Size = New System.Drawing.Size(327, 32)
        Me.NavPanel.TabIndex = 33
        '
        'btnFirst
        '
        Me.btnFirst.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnFirst.Location = New System.Drawing.Point(3, 3)
        Me.btnFirst.Name = "btnFirst"
        Me.btnFirst.Size = New System.Drawing.Size(75, 25)
        Me.btnFirst.TabIndex = 3
        Me.btnFirst.Text = "<<"
        Me.btnFirst.UseVisualStyleBackColor = True
        '
        'btnPrevious
        '
        Me.btnPrevious.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPrevious.Location = New System.Drawing.Point(84, 5)
        Me.btnPrevious.Name = "btnPrevious"
        Me.btnPrevious.Size = New System.Drawing.Size(75, 23)
        Me.btnPrevious.TabIndex = 2
        Me.btnPrevious.Text = "<"
        Me.btnPrevious.UseVisualStyleBackColor = True
        '
        'btnLast
        '
        Me.btnLast.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnLast.Location = New System.Drawing.Point(246, 5)
        Me.btnLast.Name = "btnLast"
        Me.btnLast.Size = New System.Drawing.Size(75, 23)
        Me.btnLast.TabIndex = 1
        Me.btnLast.Text = ">>"
        Me.btnLast.UseVisualStyleBackColor = True
        '
        'btnNext
        '
        Me.btnNext.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNext.Location = New System.Drawing.Point(165, 5)
        Me.btnNext.Name = "btnNext"
        Me.btnNext.Size = New System.Drawing.Size(75, 23)
        Me.btnNext.TabIndex = 0
        Me.btnNext.Text = ">"
        Me.btnNext.UseVisualStyleBackColor = True
        '
        'UltraPanel1
        '
        Me.UltraPanel1.ClientArea.Controls.Add(Me.chkFirstRowContainsFieldNames)
        Me.UltraPanel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.UltraPanel1.Location = New System.Drawing.Point(0, 307)
        Me.UltraPanel1.Name = "UltraPanel1"
        Me.UltraPanel1.Size = New System.Drawing.Size(839, 34)
        Me.UltraPanel1.TabIndex = 31
        '
        'ImportSelectFieldsForm
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(839, 561)
        Me.Controls.Add(Me.ImportSelectFieldsForm_Fill_Panel)
        Me.HelpButton = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ImportSelectFieldsForm"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Select and Match Fields to Import"
        Me.TableLayoutPanel1.ResumeLayout(False)
        CType(Me.ultraGrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ugbDefaultKeyFields, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ugbDefaultKeyFields.ResumeLayout(False)
        Me.ugbDefaultKeyFields.PerformLayout()
        CType(Me.ucAssignedTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ucSource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ucTerritory, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ucContact, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ImportSelectFieldsForm_Fill_Panel.ResumeLayout(False)
        CType(Me.cboContactsFieldList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.NavPanel.ResumeLayout(False)
        Me.UltraPanel1.ClientArea.ResumeLayout(False)
        Me.UltraPanel1.ResumeLayout(False)
        CType(Me.cboLookupFields, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Public WithEvents chkFirstRowContainsFieldNames As System.Windows.Forms.CheckBox
    Friend WithEvents ultraGrid As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents cboLookupFields As AxctlComboBoxArray
    Friend WithEvents ugbDefaultKeyFields As Infragistics.Win.Misc.UltraGroupBox
    Friend WithEvents ulAssignedTo As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents ulSource As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents ulTerritory As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents ulContact As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents ucAssignedTo As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents ucSource As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents ucTerritory As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents ucContact As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents ImportSelectFieldsForm_Fill_Panel As System.Windows.Forms.Panel
    Friend WithEvents UltraPanel1 As Infragistics.Win.Misc.UltraPanel
    Friend WithEvents NavPanel As System.Windows.Forms.Panel
    Friend WithEvents btnFirst As System.Windows.Forms.Button
    Friend WithEvents btnPrevious As System.Windows.Forms.Button
    Friend WithEvents btnLast As System.Windows.Forms.Button
    Friend WithEvents btnNext As System.Windows.Forms.Button
    Friend WithEvents cboContactsFieldList As Infragistics.Win.UltraWinGrid.UltraDropDown
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
