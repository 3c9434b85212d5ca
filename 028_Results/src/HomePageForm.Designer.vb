<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class HomePageForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim HomePageToolbar As Infragistics.Win.UltraWinToolbars.UltraToolbar = New Infragistics.Win.UltraWinToolbars.UltraToolbar("HomePageToolbar")
        Dim UserComboControlContainer As Infragistics.Win.UltraWinToolbars.ControlContainerTool = New Infragistics.Win.UltraWinToolbars.ControlContainerTool("UserComboControlContainer")
        Dim DataCenter As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("DataCenter")
        Dim EditView As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("EditView")
        Dim Reports As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Reports")
        Dim Refresh As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Refresh")
        Dim AddHomePage As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("AddHomePage")
        Dim OpenHomePage As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("OpenHomePage")
        Dim CopyHomePage As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("CopyHomePage")
        Dim DeleteHomePage As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("DeleteHomePage")
        Dim UserComboControlContainer1 As Infragistics.Win.UltraWinToolbars.ControlContainerTool = New Infragistics.Win.UltraWinToolbars.ControlContainerTool("UserComboControlContainer")
        Dim DataCenter1 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("DataCenter")
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim EditView1 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("EditView")
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Reports1 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Reports")
        Dim Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Refresh1 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Refresh")
        Dim Appearance12 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim OpenHomePage1 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("OpenHomePage")
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim AddHomePage1 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("AddHomePage")
        Dim Appearance10 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim CopyHomePage1 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("CopyHomePage")
        Dim Appearance11 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim DeleteHomePage1 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("DeleteHomePage")
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance23 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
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
        Dim Appearance24 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.BaseGridView = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.BindingSource1 = New System.Windows.Forms.BindingSource(Me.components)
        Me.UltraToolbarsManager1 = New Infragistics.Win.UltraWinToolbars.UltraToolbarsManager(Me.components)
        Me.PnlMain = New System.Windows.Forms.Panel()
        Me.UserCombo = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me._PnlMain_Toolbars_Dock_Area_Left = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea()
        Me._PnlMain_Toolbars_Dock_Area_Right = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea()
        Me._PnlMain_Toolbars_Dock_Area_Top = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea()
        Me._PnlMain_Toolbars_Dock_Area_Bottom = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea()
        Me.Form_Fill_Panel = New System.Windows.Forms.Panel()
        CType(Me.BaseGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BindingSource1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UltraToolbarsManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PnlMain.SuspendLayout()
        CType(Me.UserCombo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Form_Fill_Panel.SuspendLayout()
        Me.SuspendLayout()
        '
        'BaseGridView
        '
        Me.BaseGridView.CausesValidation = False
        Me.BaseGridView.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BaseGridView.DataSource = Me.BindingSource1
        Me.BaseGridView.DisplayLayout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ExtendLastColumn
        Me.BaseGridView.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Me.BaseGridView.DisplayLayout.EmptyRowSettings.Style = Infragistics.Win.UltraWinGrid.EmptyRowStyle.AlignWithDataRows
        Me.BaseGridView.DisplayLayout.GroupByBox.Hidden = True
        Me.BaseGridView.DisplayLayout.Override.AllowColMoving = Infragistics.Win.UltraWinGrid.AllowColMoving.WithinGroup
        Me.BaseGridView.DisplayLayout.Override.AllowColSizing = Infragistics.Win.UltraWinGrid.AllowColSizing.Free
        Me.BaseGridView.DisplayLayout.Override.AllowColSwapping = Infragistics.Win.UltraWinGrid.AllowColSwapping.NotAllowed
        Me.BaseGridView.DisplayLayout.Override.AllowRowFiltering = Infragistics.Win.DefaultableBoolean.False
        Me.BaseGridView.DisplayLayout.Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.False
        Appearance4.TextTrimming = Infragistics.Win.TextTrimming.None
        Me.BaseGridView.DisplayLayout.Override.CellAppearance = Appearance4
        Me.BaseGridView.DisplayLayout.Override.ColumnSizingArea = Infragistics.Win.UltraWinGrid.ColumnSizingArea.EntireColumn
        Me.BaseGridView.DisplayLayout.Override.DefaultRowHeight = 22
        Me.BaseGridView.DisplayLayout.Override.FixedHeaderIndicator = Infragistics.Win.UltraWinGrid.FixedHeaderIndicator.Button
        Me.BaseGridView.DisplayLayout.Override.HeaderCheckBoxAlignment = Infragistics.Win.UltraWinGrid.HeaderCheckBoxAlignment.Left
        Me.BaseGridView.DisplayLayout.Override.HeaderCheckBoxSynchronization = Infragistics.Win.UltraWinGrid.HeaderCheckBoxSynchronization.Band
        Me.BaseGridView.DisplayLayout.Override.HeaderCheckBoxVisibility = Infragistics.Win.UltraWinGrid.HeaderCheckBoxVisibility.WhenUsingCheckEditor
        Me.BaseGridView.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortSingle
        Me.BaseGridView.DisplayLayout.Override.MergedCellStyle = Infragistics.Win.UltraWinGrid.MergedCellStyle.Always
        Me.BaseGridView.DisplayLayout.Override.RowFilterAction = Infragistics.Win.UltraWinGrid.RowFilterAction.HideFilteredOutRows
        Me.BaseGridView.DisplayLayout.Override.RowFilterMode = Infragistics.Win.UltraWinGrid.RowFilterMode.AllRowsInBand
        Me.BaseGridView.DisplayLayout.Override.RowSelectorHeaderStyle = Infragistics.Win.UltraWinGrid.RowSelectorHeaderStyle.None
        Me.BaseGridView.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.False
        Me.BaseGridView.DisplayLayout.Override.RowSizing = Infragistics.Win.UltraWinGrid.RowSizing.Fixed
        Me.BaseGridView.DisplayLayout.Override.SelectTypeCell = Infragistics.Win.UltraWinGrid.SelectType.None
        Me.BaseGridView.DisplayLayout.Override.SelectTypeCol = Infragistics.Win.UltraWinGrid.SelectType.None
        Me.BaseGridView.DisplayLayout.Override.SelectTypeRow = Infragistics.Win.UltraWinGrid.SelectType.[Single]
        Me.BaseGridView.DisplayLayout.Override.SummaryDisplayArea = Infragistics.Win.UltraWinGrid.SummaryDisplayAreas.Bottom
        Me.BaseGridView.DisplayLayout.Override.SupportDataErrorInfo = Infragistics.Win.UltraWinGrid.SupportDataErrorInfo.None
        Me.BaseGridView.DisplayLayout.Override.WrapHeaderText = Infragistics.Win.DefaultableBoolean.[True]
        Me.BaseGridView.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.BaseGridView.DisplayLayout.UseFixedHeaders = True
        Me.BaseGridView.DisplayLayout.ViewStyle = Infragistics.Win.UltraWinGrid.ViewStyle.SingleBand
        Me.BaseGridView.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.BaseGridView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BaseGridView.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.BaseGridView.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.BaseGridView.Location = New System.Drawing.Point(0, 24)
        Me.BaseGridView.Name = "BaseGridView"
        Me.BaseGridView.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BaseGridView.Size = New System.Drawing.Size(1133, 522)
        Me.BaseGridView.TabIndex = 0
        Me.BaseGridView.UseOsThemes = Infragistics.Win.DefaultableBoolean.[True]
        '
        'UltraToolbarsManager1
        '
        Me.UltraToolbarsManager1.DesignerFlags = 1
        Me.UltraToolbarsManager1.DockWithinContainer = Me.PnlMain
        Me.UltraToolbarsManager1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.UltraToolbarsManager1.LockToolbars = True
        Me.UltraToolbarsManager1.RuntimeCustomizationOptions = Infragistics.Win.UltraWinToolbars.RuntimeCustomizationOptions.None
        Me.UltraToolbarsManager1.ShowFullMenusDelay = 500
        Me.UltraToolbarsManager1.ShowQuickCustomizeButton = False
        Me.UltraToolbarsManager1.Style = Infragistics.Win.UltraWinToolbars.ToolbarStyle.WindowsVista
        HomePageToolbar.DockedColumn = 0
        HomePageToolbar.DockedRow = 0
        UserComboControlContainer.ControlName = "UserCombo"
        UserComboControlContainer.InstanceProps.Width = 264
        DataCenter.InstanceProps.IsFirstInGroup = True
        Refresh.InstanceProps.IsFirstInGroup = True
        AddHomePage.InstanceProps.IsFirstInGroup = True
        HomePageToolbar.NonInheritedTools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {UserComboControlContainer, DataCenter, EditView, Reports, Refresh, AddHomePage, OpenHomePage, CopyHomePage, DeleteHomePage})
        HomePageToolbar.Settings.AllowCustomize = Infragistics.Win.DefaultableBoolean.[False]
        HomePageToolbar.Settings.AllowDockBottom = Infragistics.Win.DefaultableBoolean.[False]
        HomePageToolbar.Settings.AllowDockLeft = Infragistics.Win.DefaultableBoolean.[False]
        HomePageToolbar.Settings.AllowDockRight = Infragistics.Win.DefaultableBoolean.[False]
        HomePageToolbar.Settings.AllowDockTop = Infragistics.Win.DefaultableBoolean.[True]
        HomePageToolbar.Settings.AllowFloating = Infragistics.Win.DefaultableBoolean.[False]
        HomePageToolbar.Settings.AllowHiding = Infragistics.Win.DefaultableBoolean.[False]
        HomePageToolbar.Settings.GrabHandleStyle = Infragistics.Win.UltraWinToolbars.GrabHandleStyle.Hidden
        HomePageToolbar.Text = "HomePageToolbar"
        Me.UltraToolbarsManager1.Toolbars.AddRange(New Infragistics.Win.UltraWinToolbars.UltraToolbar() {HomePageToolbar})
        Me.UltraToolbarsManager1.ToolbarSettings.AllowCustomize = Infragistics.Win.DefaultableBoolean.[False]
        Me.UltraToolbarsManager1.ToolbarSettings.AllowDockBottom = Infragistics.Win.DefaultableBoolean.[False]
        Me.UltraToolbarsManager1.ToolbarSettings.AllowDockLeft = Infragistics.Win.DefaultableBoolean.[False]
        Me.UltraToolbarsManager1.ToolbarSettings.AllowDockRight = Infragistics.Win.DefaultableBoolean.[False]
        Me.UltraToolbarsManager1.ToolbarSettings.AllowDockTop = Infragistics.Win.DefaultableBoolean.[True]
        Me.UltraToolbarsManager1.ToolbarSettings.AllowFloating = Infragistics.Win.DefaultableBoolean.[False]
        Me.UltraToolbarsManager1.ToolbarSettings.AllowHiding = Infragistics.Win.DefaultableBoolean.[False]
        Me.UltraToolbarsManager1.ToolbarSettings.FillEntireRow = Infragistics.Win.DefaultableBoolean.[True]
        UserComboControlContainer1.ControlName = "UserCombo"
        UserComboControlContainer1.SharedPropsInternal.Caption = "Home Page for: "
        UserComboControlContainer1.SharedPropsInternal.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageAndText
        UserComboControlContainer1.SharedPropsInternal.Width = 264
        Appearance2.Image = Global.Results.My.Resources.Resources.datesheet_view_16x16
        DataCenter1.SharedPropsInternal.AppearancesSmall.Appearance = Appearance2
        DataCenter1.SharedPropsInternal.Caption = "Open Data Center"
        DataCenter1.SharedPropsInternal.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageAndText
        Appearance7.Image = Global.Results.My.Resources.Resources.table_edit_16x16
        EditView1.SharedPropsInternal.AppearancesSmall.Appearance = Appearance7
        EditView1.SharedPropsInternal.Caption = "Open Records"
        EditView1.SharedPropsInternal.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageAndText
        Appearance9.Image = Global.Results.My.Resources.Resources.simple_report_16x16
        Reports1.SharedPropsInternal.AppearancesSmall.Appearance = Appearance9
        Reports1.SharedPropsInternal.Caption = "Open Reports"
        Reports1.SharedPropsInternal.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageAndText
        Appearance12.Image = Global.Results.My.Resources.Resources.refresh_16x16
        Refresh1.SharedPropsInternal.AppearancesSmall.Appearance = Appearance12
        Refresh1.SharedPropsInternal.Caption = "Refresh"
        Refresh1.SharedPropsInternal.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageAndText
        Appearance5.Image = Global.Results.My.Resources.Resources.document_edit_16x16
        OpenHomePage1.SharedPropsInternal.AppearancesSmall.Appearance = Appearance5
        OpenHomePage1.SharedPropsInternal.Caption = "Open"
        OpenHomePage1.SharedPropsInternal.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageAndText
        Appearance10.Image = Global.Results.My.Resources.Resources.document_add_16x16
        AddHomePage1.SharedPropsInternal.AppearancesSmall.Appearance = Appearance10
        AddHomePage1.SharedPropsInternal.Caption = "Add"
        AddHomePage1.SharedPropsInternal.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageAndText
        Appearance11.Image = Global.Results.My.Resources.Resources.copy_16x16
        CopyHomePage1.SharedPropsInternal.AppearancesSmall.Appearance = Appearance11
        CopyHomePage1.SharedPropsInternal.Caption = "Copy"
        CopyHomePage1.SharedPropsInternal.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageAndText
        Appearance1.Image = Global.Results.My.Resources.Resources.delete_2_16x16
        DeleteHomePage1.SharedPropsInternal.AppearancesSmall.Appearance = Appearance1
        DeleteHomePage1.SharedPropsInternal.Caption = "Delete"
        DeleteHomePage1.SharedPropsInternal.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageAndText
        Me.UltraToolbarsManager1.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {UserComboControlContainer1, DataCenter1, EditView1, Reports1, Refresh1, OpenHomePage1, AddHomePage1, CopyHomePage1, DeleteHomePage1})
        Me.UltraToolbarsManager1.ToolTipDisplayStyle = Infragistics.Win.UltraWinToolbars.ToolTipDisplayStyle.OnlyWhenTruncated
        Me.UltraToolbarsManager1.UseAppStyling = False
        '
        'PnlMain
        '
        Me.PnlMain.Controls.Add(Me.UserCombo)
        Me.PnlMain.Controls.Add(Me.BaseGridView)
        Me.PnlMain.Controls.Add(Me._PnlMain_Toolbars_Dock_Area_Left)
        Me.PnlMain.Controls.Add(Me._PnlMain_Toolbars_Dock_Area_Right)
        Me.PnlMain.Controls.Add(Me._PnlMain_Toolbars_Dock_Area_Top)
        Me.PnlMain.Controls.Add(Me._PnlMain_Toolbars_Dock_Area_Bottom)
        Me.PnlMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PnlMain.Location = New System.Drawing.Point(0, 0)
        Me.PnlMain.Name = "PnlMain"
        Me.PnlMain.Size = New System.Drawing.Size(1133, 546)
        Me.PnlMain.TabIndex = 6
        '
        'UserCombo
        '
        Me.UserCombo.AutoSize = False
        Me.UserCombo.CheckedListSettings.CheckStateMember = ""
        Appearance23.BackColor = System.Drawing.SystemColors.Window
        Appearance23.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.UserCombo.DisplayLayout.Appearance = Appearance23
        Me.UserCombo.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.UserCombo.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance13.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance13.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance13.BackGradientStyle = Infragistics.Win.GradientStyle.[Vertical]
        Appearance13.BorderColor = System.Drawing.SystemColors.Window
        Me.UserCombo.DisplayLayout.GroupByBox.Appearance = Appearance13
        Appearance14.ForeColor = System.Drawing.SystemColors.GrayText
        Me.UserCombo.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance14
        Me.UserCombo.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance15.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance15.BackColor2 = System.Drawing.SystemColors.Control
        Appearance15.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance15.ForeColor = System.Drawing.SystemColors.GrayText
        Me.UserCombo.DisplayLayout.GroupByBox.PromptAppearance = Appearance15
        Me.UserCombo.DisplayLayout.MaxColScrollRegions = 1
        Me.UserCombo.DisplayLayout.MaxRowScrollRegions = 1
        Appearance16.BackColor = System.Drawing.SystemColors.Window
        Appearance16.ForeColor = System.Drawing.SystemColors.ControlText
        Me.UserCombo.DisplayLayout.Override.ActiveCellAppearance = Appearance16
        Appearance17.BackColor = System.Drawing.SystemColors.Highlight
        Appearance17.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.UserCombo.DisplayLayout.Override.ActiveRowAppearance = Appearance17
        Me.UserCombo.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.UserCombo.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance18.BackColor = System.Drawing.SystemColors.Window
        Me.UserCombo.DisplayLayout.Override.CardAreaAppearance = Appearance18
        Appearance19.BorderColor = System.Drawing.Color.Silver
        Appearance19.TextTrimming = Infragistics.Win.TextTrimming.None
        Me.UserCombo.DisplayLayout.Override.CellAppearance = Appearance19
        Me.UserCombo.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.CellSelect
        Me.UserCombo.DisplayLayout.Override.CellPadding = 0
        Appearance20.BackColor = System.Drawing.SystemColors.Control
        Appearance20.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance20.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance20.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance20.BorderColor = System.Drawing.SystemColors.Window
        Me.UserCombo.DisplayLayout.Override.GroupByRowAppearance = Appearance20
        Appearance21.TextHAlignAsString = "Left"
        Me.UserCombo.DisplayLayout.Override.HeaderAppearance = Appearance21
        Me.UserCombo.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.UserCombo.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance22.BackColor = System.Drawing.SystemColors.Window
        Appearance22.BorderColor = System.Drawing.Color.Silver
        Me.UserCombo.DisplayLayout.Override.RowAppearance = Appearance22
        Me.UserCombo.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance24.BackColor = System.Drawing.SystemColors.ControlLight
        Me.UserCombo.DisplayLayout.Override.TemplateAddRowAppearance = Appearance24
        Me.UserCombo.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.UserCombo.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.UserCombo.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.UserCombo.DropDownStyle = Infragistics.Win.UltraWinGrid.UltraComboStyle.DropDownList
        Me.UserCombo.Location = New System.Drawing.Point(260, 172)
        Me.UserCombo.Name = "UserCombo"
        Me.UserCombo.Size = New System.Drawing.Size(170, 22)
        Me.UserCombo.TabIndex = 5
        '
        '_PnlMain_Toolbars_Dock_Area_Left
        '
        Me._PnlMain_Toolbars_Dock_Area_Left.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._PnlMain_Toolbars_Dock_Area_Left.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(245, Byte), Integer))
        Me._PnlMain_Toolbars_Dock_Area_Left.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Left
        Me._PnlMain_Toolbars_Dock_Area_Left.ForeColor = System.Drawing.SystemColors.ControlText
        Me._PnlMain_Toolbars_Dock_Area_Left.Location = New System.Drawing.Point(0, 24)
        Me._PnlMain_Toolbars_Dock_Area_Left.Name = "_PnlMain_Toolbars_Dock_Area_Left"
        Me._PnlMain_Toolbars_Dock_Area_Left.Size = New System.Drawing.Size(0, 522)
        Me._PnlMain_Toolbars_Dock_Area_Left.ToolbarsManager = Me.UltraToolbarsManager1
        Me._PnlMain_Toolbars_Dock_Area_Left.UseAppStyling = False
        '
        '_PnlMain_Toolbars_Dock_Area_Right
        '
        Me._PnlMain_Toolbars_Dock_Area_Right.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._PnlMain_Toolbars_Dock_Area_Right.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(245, Byte), Integer))
        Me._PnlMain_Toolbars_Dock_Area_Right.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Right
        Me._PnlMain_Toolbars_Dock_Area_Right.ForeColor = System.Drawing.SystemColors.ControlText
        Me._PnlMain_Toolbars_Dock_Area_Right.Location = New System.Drawing.Point(1133, 24)
        Me._PnlMain_Toolbars_Dock_Area_Right.Name = "_PnlMain_Toolbars_Dock_Area_Right"
        Me._PnlMain_Toolbars_Dock_Area_Right.Size = New System.Drawing.Size(0, 522)
        Me._PnlMain_Toolbars_Dock_Area_Right.ToolbarsManager = Me.UltraToolbarsManager1
        Me._PnlMain_Toolbars_Dock_Area_Right.UseAppStyling = False
        '
        '_PnlMain_Toolbars_Dock_Area_Top
        '
        Me._PnlMain_Toolbars_Dock_Area_Top.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._PnlMain_Toolbars_Dock_Area_Top.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(245, Byte), Integer))
        Me._PnlMain_Toolbars_Dock_Area_Top.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Top
        Me._PnlMain_Toolbars_Dock_Area_Top.ForeColor = System.Drawing.SystemColors.ControlText
        Me._PnlMain_Toolbars_Dock_Area_Top.Location = New System.Drawing.Point(0, 0)
        Me._PnlMain_Toolbars_Dock_Area_Top.Name = "_PnlMain_Toolbars_Dock_Area_Top"
        Me._PnlMain_Toolbars_Dock_Area_Top.Size = New System.Drawing.Size(1133, 24)
        Me._PnlMain_Toolbars_Dock_Area_Top.ToolbarsManager = Me.UltraToolbarsManager1
        Me._PnlMain_Toolbars_Dock_Area_Top.UseAppStyling = False
        '
        '_PnlMain_Toolbars_Dock_Area_Bottom
        '
        Me._PnlMain_Toolbars_Dock_Area_Bottom.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._PnlMain_Toolbars_Dock_Area_Bottom.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(245, Byte), Integer))
        Me._PnlMain_Toolbars_Dock_Area_Bottom.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Bottom
        Me._PnlMain_Toolbars_Dock_Area_Bottom.ForeColor = System.Drawing.SystemColors.ControlText
        Me._PnlMain_Toolbars_Dock_Area_Bottom.Location = New System.Drawing.Point(0, 546)
        Me._PnlMain_Toolbars_Dock_Area_Bottom.Name = "_PnlMain_Toolbars_Dock_Area_Bottom"
        Me._PnlMain_Toolbars_Dock_Area_Bottom.Size = New System.Drawing.Size(1133, 0)
        Me._PnlMain_Toolbars_Dock_Area_Bottom.ToolbarsManager = Me.UltraToolbarsManager1
        Me._PnlMain_Toolbars_Dock_Area_Bottom.UseAppStyling = False
        '
        'Form_Fill_Panel
        '
        Me.Form_Fill_Panel.Controls.Add(Me.PnlMain)
        Me.Form_Fill_Panel.Cursor = System.Windows.Forms.Cursors.Default
        Me.Form_Fill_Panel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Form_Fill_Panel.Location = New System.Drawing.Point(0, 0)
        Me.Form_Fill_Panel.Name = "Form_Fill_Panel"
        Me.Form_Fill_Panel.Size = New System.Drawing.Size(1133, 546)
        Me.Form_Fill_Panel.TabIndex = 1
        '
        'HomePageForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1133, 546)
        Me.Controls.Add(Me.Form_Fill_Panel)
        Me.Name = "HomePageForm"
        Me.Text = "Home Page"
        CType(Me.BaseGridView, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BindingSource1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UltraToolbarsManager1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PnlMain.ResumeLayout(False)
        CType(Me.UserCombo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Form_Fill_Panel.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents BaseGridView As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents BindingSource1 As BindingSource
    Friend WithEvents UltraToolbarsManager1 As Infragistics.Win.UltraWinToolbars.UltraToolbarsManager
    Friend WithEvents PnlMain As Panel
    Friend WithEvents _PnlMain_Toolbars_Dock_Area_Left As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _PnlMain_Toolbars_Dock_Area_Right As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _PnlMain_Toolbars_Dock_Area_Top As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _PnlMain_Toolbars_Dock_Area_Bottom As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents Form_Fill_Panel As Panel
    Friend WithEvents UserCombo As Infragistics.Win.UltraWinGrid.UltraCombo
End Class
