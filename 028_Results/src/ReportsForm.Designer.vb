<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ReportsForm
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
    Friend WithEvents BaseGridView As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents BindingSource1 As System.Windows.Forms.BindingSource
    Friend WithEvents UltraToolbarsManager1 As Infragistics.Win.UltraWinToolbars.UltraToolbarsManager
    Friend WithEvents PnlMain As System.Windows.Forms.Panel
    Friend WithEvents _PnlMain_Toolbars_Dock_Area_Left As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _PnlMain_Toolbars_Dock_Area_Right As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _PnlMain_Toolbars_Dock_Area_Top As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _PnlMain_Toolbars_Dock_Area_Bottom As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents Form_Fill_Panel As System.Windows.Forms.Panel
    Friend WithEvents RecordsCombo As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents CrystalReportViewer1 As CrystalDecisions.Windows.Forms.CrystalReportViewer

	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
		Dim ReportsToolbar As Infragistics.Win.UltraWinToolbars.UltraToolbar = New Infragistics.Win.UltraWinToolbars.UltraToolbar("ReportsToolbar")
		Dim RecordsComboControlContainer_TempText As Infragistics.Win.UltraWinToolbars.ControlContainerTool = New Infragistics.Win.UltraWinToolbars.ControlContainerTool("RecordsComboControlContainer")
		Dim AddFilterButton As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("AddFilter")
		Dim PreviewButton As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Preview")
		Dim PrintButton As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Print")
		Dim ExportButton_TempText As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Export")
		Dim EmailButton As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Email")
		Dim MaintainButton_TempText As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Maintain")
		Dim ExitButton_TempText As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Exit")
		Dim CriteriaToolbar As Infragistics.Win.UltraWinToolbars.UltraToolbar = New Infragistics.Win.UltraWinToolbars.UltraToolbar("CriteriaToolbar")
		Dim ButtonToolLabel_SelectedReportCriteriaLabel_TempText As Infragistics.Win.UltraWinToolbars.LabelTool = New Infragistics.Win.UltraWinToolbars.LabelTool("SelectedReportCriteriaLabel")
		Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
		Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
		Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
		Dim Appearance18 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
		Dim LabelToolLabel_ReportCriteriaLabel_TempText As Infragistics.Win.UltraWinToolbars.LabelTool = New Infragistics.Win.UltraWinToolbars.LabelTool("ReportCriteriaLabel")
		Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
		Dim RecordsComboControlContainer As Infragistics.Win.UltraWinToolbars.ControlContainerTool = New Infragistics.Win.UltraWinToolbars.ControlContainerTool("RecordsComboControlContainer")
		Dim PrinterSetupButton As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("PrinterSetup")
		Dim Appearance17 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
		Dim PrintButton_TempText As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Print")
		Dim Appearance19 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
		Dim ExportButton As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Export")
		Dim Appearance13 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
		Dim MaintainButton As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Maintain")
		Dim Appearance14 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
		Dim ExitButton As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Exit")
		Dim Appearance12 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
		Dim AddFilterButton_TempText As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("AddFilter")
		Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
		Dim PreviewButton_TempText As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Preview")
		Dim Appearance20 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
		Dim EmailButton_TempText As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Email")
		Dim Appearance21 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
		Dim ButtonToolLabel_SelectedReportCriteria As Infragistics.Win.UltraWinToolbars.LabelTool = New Infragistics.Win.UltraWinToolbars.LabelTool("SelectedReportCriteria")
		Dim Appearance23 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
		Dim ButtonToolLabel_SelectedReportCriteriaLabel As Infragistics.Win.UltraWinToolbars.LabelTool = New Infragistics.Win.UltraWinToolbars.LabelTool("SelectedReportCriteriaLabel")
		Dim Appearance22 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
		Dim Appearance24 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
		Dim LabelToolLabel_ReportCriteriaLabel As Infragistics.Win.UltraWinToolbars.LabelTool = New Infragistics.Win.UltraWinToolbars.LabelTool("ReportCriteriaLabel")
		Dim Appearance25 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
		Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
		Dim Appearance26 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
		Dim Appearance31 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
		Dim Appearance32 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
		Dim Appearance27 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
		Dim Appearance30 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
		Dim Appearance29 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
		Dim Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
		Dim Appearance10 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
		Dim Appearance15 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
		Dim Appearance16 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
		Me.BaseGridView = New Infragistics.Win.UltraWinGrid.UltraGrid()
		Me.BindingSource1 = New System.Windows.Forms.BindingSource(Me.components)
		Me.UltraToolbarsManager1 = New Infragistics.Win.UltraWinToolbars.UltraToolbarsManager(Me.components)
		Me.PnlMain = New System.Windows.Forms.Panel()
		Me.CrystalReportViewer1 = New CrystalDecisions.Windows.Forms.CrystalReportViewer()
		Me.RecordsCombo = New Infragistics.Win.UltraWinGrid.UltraCombo()
		Me._PnlMain_Toolbars_Dock_Area_Left = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea()
		Me._PnlMain_Toolbars_Dock_Area_Right = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea()
		Me._PnlMain_Toolbars_Dock_Area_Top = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea()
		Me._PnlMain_Toolbars_Dock_Area_Bottom = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea()
		Me.Form_Fill_Panel = New System.Windows.Forms.Panel()
		CType(Me.BaseGridView, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.BindingSource1, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.UltraToolbarsManager1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.PnlMain.SuspendLayout()
		CType(Me.RecordsCombo, System.ComponentModel.ISupportInitialize).BeginInit()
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
		Me.BaseGridView.DisplayLayout.Override.AllowRowFiltering = Infragistics.Win.DefaultableBoolean.[False]
		Me.BaseGridView.DisplayLayout.Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.[False]
		Appearance4.TextTrimming = Infragistics.Win.TextTrimming.None
		Me.BaseGridView.DisplayLayout.Override.CellAppearance = Appearance4
		Me.BaseGridView.DisplayLayout.Override.ColumnSizingArea = Infragistics.Win.UltraWinGrid.ColumnSizingArea.EntireColumn
		Me.BaseGridView.DisplayLayout.Override.FixedHeaderIndicator = Infragistics.Win.UltraWinGrid.FixedHeaderIndicator.Button
		Me.BaseGridView.DisplayLayout.Override.HeaderCheckBoxAlignment = Infragistics.Win.UltraWinGrid.HeaderCheckBoxAlignment.Left
		Me.BaseGridView.DisplayLayout.Override.HeaderCheckBoxSynchronization = Infragistics.Win.UltraWinGrid.HeaderCheckBoxSynchronization.Band
		Me.BaseGridView.DisplayLayout.Override.HeaderCheckBoxVisibility = Infragistics.Win.UltraWinGrid.HeaderCheckBoxVisibility.WhenUsingCheckEditor
		Me.BaseGridView.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortSingle
		Me.BaseGridView.DisplayLayout.Override.MergedCellStyle = Infragistics.Win.UltraWinGrid.MergedCellStyle.OnlyWhenSorted
		Me.BaseGridView.DisplayLayout.Override.RowFilterAction = Infragistics.Win.UltraWinGrid.RowFilterAction.HideFilteredOutRows
		Me.BaseGridView.DisplayLayout.Override.RowFilterMode = Infragistics.Win.UltraWinGrid.RowFilterMode.AllRowsInBand
		Me.BaseGridView.DisplayLayout.Override.RowSelectorHeaderStyle = Infragistics.Win.UltraWinGrid.RowSelectorHeaderStyle.None
		Me.BaseGridView.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
		Me.BaseGridView.DisplayLayout.Override.RowSizing = Infragistics.Win.UltraWinGrid.RowSizing.Fixed
		Me.BaseGridView.DisplayLayout.Override.SelectTypeCell = Infragistics.Win.UltraWinGrid.SelectType.None
		Me.BaseGridView.DisplayLayout.Override.SelectTypeCol = Infragistics.Win.UltraWinGrid.SelectType.None
		Me.BaseGridView.DisplayLayout.Override.SelectTypeRow = Infragistics.Win.UltraWinGrid.SelectType.Single
		Me.BaseGridView.DisplayLayout.Override.SummaryDisplayArea = Infragistics.Win.UltraWinGrid.SummaryDisplayAreas.Bottom
		Me.BaseGridView.DisplayLayout.Override.SupportDataErrorInfo = Infragistics.Win.UltraWinGrid.SupportDataErrorInfo.RowsOnly
		Me.BaseGridView.DisplayLayout.Override.WrapHeaderText = Infragistics.Win.DefaultableBoolean.[True]
		Me.BaseGridView.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
		Me.BaseGridView.DisplayLayout.UseFixedHeaders = True
		Me.BaseGridView.DisplayLayout.ViewStyle = Infragistics.Win.UltraWinGrid.ViewStyle.SingleBand
		Me.BaseGridView.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
		Me.BaseGridView.Dock = System.Windows.Forms.DockStyle.Fill
		Me.BaseGridView.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
		Me.BaseGridView.ImeMode = System.Windows.Forms.ImeMode.NoControl
		Me.BaseGridView.Location = New System.Drawing.Point(0, 46)
		Me.BaseGridView.Name = "BaseGridView"
		Me.BaseGridView.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.BaseGridView.Size = New System.Drawing.Size(884, 518)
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
		Me.UltraToolbarsManager1.Style = Infragistics.Win.UltraWinToolbars.ToolbarStyle.Office2010
		ReportsToolbar.DockedColumn = 0
		ReportsToolbar.DockedRow = 0
		RecordsComboControlContainer_TempText.ControlName = "RecordsCombo"
		RecordsComboControlContainer_TempText.InstanceProps.Width = 334
		AddFilterButton.InstanceProps.IsFirstInGroup = True
		PreviewButton.InstanceProps.IsFirstInGroup = True
		ExportButton_TempText.InstanceProps.IsFirstInGroup = True
		MaintainButton_TempText.InstanceProps.IsFirstInGroup = True
		ExitButton_TempText.InstanceProps.IsFirstInGroup = True
		ReportsToolbar.NonInheritedTools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {RecordsComboControlContainer_TempText, AddFilterButton, PreviewButton, PrintButton, ExportButton_TempText, EmailButton, MaintainButton_TempText, ExitButton_TempText})
		ReportsToolbar.Settings.AllowCustomize = Infragistics.Win.DefaultableBoolean.[False]
		ReportsToolbar.Settings.AllowDockBottom = Infragistics.Win.DefaultableBoolean.[False]
		ReportsToolbar.Settings.AllowDockLeft = Infragistics.Win.DefaultableBoolean.[False]
		ReportsToolbar.Settings.AllowDockRight = Infragistics.Win.DefaultableBoolean.[False]
		ReportsToolbar.Settings.AllowDockTop = Infragistics.Win.DefaultableBoolean.[True]
		ReportsToolbar.Settings.AllowFloating = Infragistics.Win.DefaultableBoolean.[False]
		ReportsToolbar.Settings.AllowHiding = Infragistics.Win.DefaultableBoolean.[False]
		ReportsToolbar.Settings.GrabHandleStyle = Infragistics.Win.UltraWinToolbars.GrabHandleStyle.Hidden
		ReportsToolbar.Text = "ReportsToolbar"
		CriteriaToolbar.DockedColumn = 0
		CriteriaToolbar.DockedRow = 1
		Appearance2.TextHAlignAsString = "Left"
		ButtonToolLabel_SelectedReportCriteriaLabel_TempText.InstanceProps.AppearancesLarge.Appearance = Appearance2
		Appearance3.ImageHAlign = Infragistics.Win.HAlign.Left
		ButtonToolLabel_SelectedReportCriteriaLabel_TempText.InstanceProps.AppearancesSmall.Appearance = Appearance3
		Appearance7.TextHAlignAsString = "Left"
		ButtonToolLabel_SelectedReportCriteriaLabel_TempText.InstanceProps.AppearancesSmall.AppearanceOnMenu = Appearance7
		Appearance18.TextHAlignAsString = "Left"
		Appearance18.TextTrimming = Infragistics.Win.TextTrimming.IndicatorOnly
		ButtonToolLabel_SelectedReportCriteriaLabel_TempText.InstanceProps.AppearancesSmall.AppearanceOnToolbar = Appearance18
		ButtonToolLabel_SelectedReportCriteriaLabel_TempText.InstanceProps.Caption = " Selected Report Criteria:"
		ButtonToolLabel_SelectedReportCriteriaLabel_TempText.InstanceProps.Width = 128
		Appearance1.TextHAlignAsString = "Left"
		LabelToolLabel_ReportCriteriaLabel_TempText.InstanceProps.AppearancesSmall.AppearanceOnToolbar = Appearance1
		LabelToolLabel_ReportCriteriaLabel_TempText.InstanceProps.Width = 43
		CriteriaToolbar.NonInheritedTools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonToolLabel_SelectedReportCriteriaLabel_TempText, LabelToolLabel_ReportCriteriaLabel_TempText})
		CriteriaToolbar.Settings.AllowCustomize = Infragistics.Win.DefaultableBoolean.[False]
		CriteriaToolbar.Settings.AllowFloating = Infragistics.Win.DefaultableBoolean.[False]
		CriteriaToolbar.Settings.AllowHiding = Infragistics.Win.DefaultableBoolean.[False]
		CriteriaToolbar.Settings.GrabHandleStyle = Infragistics.Win.UltraWinToolbars.GrabHandleStyle.Hidden
		CriteriaToolbar.Settings.UseLargeImages = Infragistics.Win.DefaultableBoolean.[False]
		CriteriaToolbar.Text = "CriteriaToolbar"
		Me.UltraToolbarsManager1.Toolbars.AddRange(New Infragistics.Win.UltraWinToolbars.UltraToolbar() {ReportsToolbar, CriteriaToolbar})
		Me.UltraToolbarsManager1.ToolbarSettings.AllowCustomize = Infragistics.Win.DefaultableBoolean.[False]
		Me.UltraToolbarsManager1.ToolbarSettings.AllowDockBottom = Infragistics.Win.DefaultableBoolean.[False]
		Me.UltraToolbarsManager1.ToolbarSettings.AllowDockLeft = Infragistics.Win.DefaultableBoolean.[False]
		Me.UltraToolbarsManager1.ToolbarSettings.AllowDockRight = Infragistics.Win.DefaultableBoolean.[False]
		Me.UltraToolbarsManager1.ToolbarSettings.AllowDockTop = Infragistics.Win.DefaultableBoolean.[True]
		Me.UltraToolbarsManager1.ToolbarSettings.AllowFloating = Infragistics.Win.DefaultableBoolean.[False]
		Me.UltraToolbarsManager1.ToolbarSettings.AllowHiding = Infragistics.Win.DefaultableBoolean.[False]
		Me.UltraToolbarsManager1.ToolbarSettings.FillEntireRow = Infragistics.Win.DefaultableBoolean.[True]
		RecordsComboControlContainer.ControlName = "RecordsCombo"
		RecordsComboControlContainer.SharedProps.Caption = "Named Searches:"
		RecordsComboControlContainer.SharedProps.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.TextOnlyInMenus
		RecordsComboControlContainer.SharedProps.Width = 334
		Appearance17.Image = Global.Results.My.Resources.Resources.printer_settings_16x16
		PrinterSetupButton.SharedProps.AppearancesSmall.Appearance = Appearance17
		PrinterSetupButton.SharedProps.Caption = "Printer Setup"
		PrinterSetupButton.SharedProps.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.TextOnlyInMenus
		Appearance19.Image = Global.Results.My.Resources.Resources.printer_16x16
		PrintButton_TempText.SharedProps.AppearancesSmall.Appearance = Appearance19
		PrintButton_TempText.SharedProps.Caption = "Print"
		PrintButton_TempText.SharedProps.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.TextOnlyInMenus
		Appearance13.Image = Global.Results.My.Resources.Resources.export_32x32
		ExportButton.SharedProps.AppearancesSmall.Appearance = Appearance13
		ExportButton.SharedProps.Caption = "Export"
		ExportButton.SharedProps.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.TextOnlyInMenus
		Appearance14.Image = Global.Results.My.Resources.Resources.settings_16x16
		MaintainButton.SharedProps.AppearancesSmall.Appearance = Appearance14
		MaintainButton.SharedProps.Caption = "Maintain"
		MaintainButton.SharedProps.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.TextOnlyInMenus
		Appearance12.Image = Global.Results.My.Resources.Resources.close_print_preview_16x16
		ExitButton.SharedProps.AppearancesSmall.Appearance = Appearance12
		ExitButton.SharedProps.Caption = "Exit"
		ExitButton.SharedProps.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.TextOnlyInMenus
		ExitButton.SharedProps.Visible = False
		Appearance6.Image = Global.Results.My.Resources.Resources.filter_add_16x16
		AddFilterButton_TempText.SharedProps.AppearancesSmall.Appearance = Appearance6
		AddFilterButton_TempText.SharedProps.Caption = "Add Filter"
		AddFilterButton_TempText.SharedProps.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.TextOnlyInMenus
		Appearance20.Image = Global.Results.My.Resources.Resources.print_preview_16x16
		PreviewButton_TempText.SharedProps.AppearancesSmall.Appearance = Appearance20
		PreviewButton_TempText.SharedProps.Caption = "Open Preview"
		PreviewButton_TempText.SharedProps.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.TextOnlyInMenus
		Appearance21.Image = Global.Results.My.Resources.Resources.email_16x16
		EmailButton_TempText.SharedProps.AppearancesSmall.Appearance = Appearance21
		EmailButton_TempText.SharedProps.Caption = "Email by PDF"
		EmailButton_TempText.SharedProps.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.TextOnlyInMenus
		Appearance23.TextHAlignAsString = "Left"
		ButtonToolLabel_SelectedReportCriteria.SharedProps.AppearancesSmall.AppearanceOnMenu = Appearance23
		ButtonToolLabel_SelectedReportCriteria.SharedProps.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.TextOnlyAlways
		Appearance22.ImageHAlign = Infragistics.Win.HAlign.Left
		ButtonToolLabel_SelectedReportCriteriaLabel.SharedProps.AppearancesSmall.Appearance = Appearance22
		Appearance24.TextHAlignAsString = "Left"
		ButtonToolLabel_SelectedReportCriteriaLabel.SharedProps.AppearancesSmall.AppearanceOnMenu = Appearance24
		ButtonToolLabel_SelectedReportCriteriaLabel.SharedProps.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageAndText
		ButtonToolLabel_SelectedReportCriteriaLabel.SharedProps.Visible = False
		LabelToolLabel_ReportCriteriaLabel.SharedProps.Caption = "None"
		LabelToolLabel_ReportCriteriaLabel.SharedProps.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageAndText
		LabelToolLabel_ReportCriteriaLabel.SharedProps.Spring = True
		Me.UltraToolbarsManager1.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {RecordsComboControlContainer, PrinterSetupButton, PrintButton_TempText, ExportButton, MaintainButton, ExitButton, AddFilterButton_TempText, PreviewButton_TempText, EmailButton_TempText, ButtonToolLabel_SelectedReportCriteria, ButtonToolLabel_SelectedReportCriteriaLabel, LabelToolLabel_ReportCriteriaLabel})
		Me.UltraToolbarsManager1.UseAppStyling = False
		'
		'PnlMain
		'
		Me.PnlMain.Controls.Add(Me.CrystalReportViewer1)
		Me.PnlMain.Controls.Add(Me.RecordsCombo)
		Me.PnlMain.Controls.Add(Me.BaseGridView)
		Me.PnlMain.Controls.Add(Me._PnlMain_Toolbars_Dock_Area_Left)
		Me.PnlMain.Controls.Add(Me._PnlMain_Toolbars_Dock_Area_Right)
		Me.PnlMain.Controls.Add(Me._PnlMain_Toolbars_Dock_Area_Top)
		Me.PnlMain.Controls.Add(Me._PnlMain_Toolbars_Dock_Area_Bottom)
		Me.PnlMain.Dock = System.Windows.Forms.DockStyle.Fill
		Me.PnlMain.Location = New System.Drawing.Point(0, 0)
		Me.PnlMain.Name = "PnlMain"
		Me.PnlMain.Size = New System.Drawing.Size(884, 564)
		Me.PnlMain.TabIndex = 6
		'
		'CrystalReportViewer1
		'
		Me.CrystalReportViewer1.ActiveViewIndex = -1
		Me.CrystalReportViewer1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.CrystalReportViewer1.Cursor = System.Windows.Forms.Cursors.Default
		Me.CrystalReportViewer1.Dock = System.Windows.Forms.DockStyle.Fill
		Me.CrystalReportViewer1.Location = New System.Drawing.Point(0, 46)
		Me.CrystalReportViewer1.Name = "CrystalReportViewer1"
		Me.CrystalReportViewer1.ShowCloseButton = False
		Me.CrystalReportViewer1.Size = New System.Drawing.Size(884, 518)
		Me.CrystalReportViewer1.TabIndex = 10
		Me.CrystalReportViewer1.ToolPanelView = CrystalDecisions.Windows.Forms.ToolPanelViewType.None
		'
		'RecordsCombo
		'
		Me.RecordsCombo.AutoSize = False
		Me.RecordsCombo.CheckedListSettings.CheckStateMember = ""
		Appearance25.BackColor = System.Drawing.SystemColors.Window
		Appearance25.BorderColor = System.Drawing.SystemColors.InactiveCaption
		Me.RecordsCombo.DisplayLayout.Appearance = Appearance25
		Me.RecordsCombo.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
		Me.RecordsCombo.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
		Appearance8.BackColor = System.Drawing.SystemColors.ActiveBorder
		Appearance8.BackColor2 = System.Drawing.SystemColors.ControlDark
		Appearance8.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
		Appearance8.BorderColor = System.Drawing.SystemColors.Window
		Me.RecordsCombo.DisplayLayout.GroupByBox.Appearance = Appearance8
		Appearance26.ForeColor = System.Drawing.SystemColors.GrayText
		Me.RecordsCombo.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance26
		Me.RecordsCombo.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
		Appearance31.BackColor = System.Drawing.SystemColors.ControlLightLight
		Appearance31.BackColor2 = System.Drawing.SystemColors.Control
		Appearance31.BackGradientStyle = Infragistics.Win.GradientStyle.Elliptical
		Appearance31.ForeColor = System.Drawing.SystemColors.GrayText
		Me.RecordsCombo.DisplayLayout.GroupByBox.PromptAppearance = Appearance31
		Me.RecordsCombo.DisplayLayout.MaxColScrollRegions = 1
		Me.RecordsCombo.DisplayLayout.MaxRowScrollRegions = 1
		Appearance32.BackColor = System.Drawing.SystemColors.Window
		Appearance32.ForeColor = System.Drawing.SystemColors.ControlText
		Me.RecordsCombo.DisplayLayout.Override.ActiveCellAppearance = Appearance32
		Appearance27.BackColor = System.Drawing.SystemColors.Highlight
		Appearance27.ForeColor = System.Drawing.SystemColors.HighlightText
		Me.RecordsCombo.DisplayLayout.Override.ActiveRowAppearance = Appearance27
		Me.RecordsCombo.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
		Me.RecordsCombo.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
		Appearance30.BackColor = System.Drawing.SystemColors.Window
		Me.RecordsCombo.DisplayLayout.Override.CardAreaAppearance = Appearance30
		Appearance29.BorderColor = System.Drawing.Color.Silver
		Appearance29.TextTrimming = Infragistics.Win.TextTrimming.None
		Me.RecordsCombo.DisplayLayout.Override.CellAppearance = Appearance29
		Me.RecordsCombo.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
		Me.RecordsCombo.DisplayLayout.Override.CellPadding = 0
		Appearance9.BackColor = System.Drawing.SystemColors.Control
		Appearance9.BackColor2 = System.Drawing.SystemColors.ControlDark
		Appearance9.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
		Appearance9.BackGradientStyle = Infragistics.Win.GradientStyle.Elliptical
		Appearance9.BorderColor = System.Drawing.SystemColors.Window
		Me.RecordsCombo.DisplayLayout.Override.GroupByRowAppearance = Appearance9
		Appearance10.TextHAlignAsString = "Left"
		Me.RecordsCombo.DisplayLayout.Override.HeaderAppearance = Appearance10
		Me.RecordsCombo.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
		Me.RecordsCombo.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
		Appearance15.BackColor = System.Drawing.SystemColors.Window
		Appearance15.BorderColor = System.Drawing.Color.Silver
		Me.RecordsCombo.DisplayLayout.Override.RowAppearance = Appearance15
		Me.RecordsCombo.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
		Appearance16.BackColor = System.Drawing.SystemColors.ControlLight
		Me.RecordsCombo.DisplayLayout.Override.TemplateAddRowAppearance = Appearance16
		Me.RecordsCombo.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
		Me.RecordsCombo.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
		Me.RecordsCombo.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
		Me.RecordsCombo.DropDownStyle = Infragistics.Win.UltraWinGrid.UltraComboStyle.DropDownList
		Me.RecordsCombo.Location = New System.Drawing.Point(260, 172)
		Me.RecordsCombo.Name = "RecordsCombo"
		Me.RecordsCombo.Size = New System.Drawing.Size(230, 22)
		Me.RecordsCombo.TabIndex = 5
		'
		'_PnlMain_Toolbars_Dock_Area_Left
		'
		Me._PnlMain_Toolbars_Dock_Area_Left.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
		Me._PnlMain_Toolbars_Dock_Area_Left.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(245, Byte), Integer))
		Me._PnlMain_Toolbars_Dock_Area_Left.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Left
		Me._PnlMain_Toolbars_Dock_Area_Left.ForeColor = System.Drawing.SystemColors.ControlText
		Me._PnlMain_Toolbars_Dock_Area_Left.Location = New System.Drawing.Point(0, 46)
		Me._PnlMain_Toolbars_Dock_Area_Left.Name = "_PnlMain_Toolbars_Dock_Area_Left"
		Me._PnlMain_Toolbars_Dock_Area_Left.Size = New System.Drawing.Size(0, 518)
		Me._PnlMain_Toolbars_Dock_Area_Left.ToolbarsManager = Me.UltraToolbarsManager1
		Me._PnlMain_Toolbars_Dock_Area_Left.UseAppStyling = False
		'
		'_PnlMain_Toolbars_Dock_Area_Right
		'
		Me._PnlMain_Toolbars_Dock_Area_Right.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
		Me._PnlMain_Toolbars_Dock_Area_Right.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(245, Byte), Integer))
		Me._PnlMain_Toolbars_Dock_Area_Right.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Right
		Me._PnlMain_Toolbars_Dock_Area_Right.ForeColor = System.Drawing.SystemColors.ControlText
		Me._PnlMain_Toolbars_Dock_Area_Right.Location = New System.Drawing.Point(884, 46)
		Me._PnlMain_Toolbars_Dock_Area_Right.Name = "_PnlMain_Toolbars_Dock_Area_Right"
		Me._PnlMain_Toolbars_Dock_Area_Right.Size = New System.Drawing.Size(0, 518)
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
		Me._PnlMain_Toolbars_Dock_Area_Top.Size = New System.Drawing.Size(884, 46)
		Me._PnlMain_Toolbars_Dock_Area_Top.ToolbarsManager = Me.UltraToolbarsManager1
		Me._PnlMain_Toolbars_Dock_Area_Top.UseAppStyling = False
		'
		'_PnlMain_Toolbars_Dock_Area_Bottom
		'
		Me._PnlMain_Toolbars_Dock_Area_Bottom.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
		Me._PnlMain_Toolbars_Dock_Area_Bottom.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(245, Byte), Integer))
		Me._PnlMain_Toolbars_Dock_Area_Bottom.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Bottom
		Me._PnlMain_Toolbars_Dock_Area_Bottom.ForeColor = System.Drawing.SystemColors.ControlText
		Me._PnlMain_Toolbars_Dock_Area_Bottom.Location = New System.Drawing.Point(0, 564)
		Me._PnlMain_Toolbars_Dock_Area_Bottom.Name = "_PnlMain_Toolbars_Dock_Area_Bottom"
		Me._PnlMain_Toolbars_Dock_Area_Bottom.Size = New System.Drawing.Size(884, 0)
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
		Me.Form_Fill_Panel.Size = New System.Drawing.Size(884, 564)
		Me.Form_Fill_Panel.TabIndex = 1
		'
		'ReportsForm
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(884, 564)
		Me.Controls.Add(Me.Form_Fill_Panel)
		Me.MinimizeBox = False
		Me.Name = "ReportsForm"
		Me.ShowIcon = False
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "Reports"
		CType(Me.BaseGridView, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.BindingSource1, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.UltraToolbarsManager1, System.ComponentModel.ISupportInitialize).EndInit()
		Me.PnlMain.ResumeLayout(False)
		CType(Me.RecordsCombo, System.ComponentModel.ISupportInitialize).EndInit()
		Me.Form_Fill_Panel.ResumeLayout(False)
		Me.ResumeLayout(False)

	End Sub

End Class
