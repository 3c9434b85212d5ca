<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LettersForm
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
        Me.components = New System.ComponentModel.Container()
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim LettersToolbar_Toolbar As Infragistics.Win.UltraWinToolbars.UltraToolbar = New Infragistics.Win.UltraWinToolbars.UltraToolbar("LettersToolbar")
        Dim ButtonTool2 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("AddLetter")
        Dim EditLetterButton As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("EditLetter")
        Dim DeleteLetterButton As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("DeleteLetter")
        Dim MaintainLetterButton As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("MaintainLetter")
        Dim ExitButton As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Exit")
        Dim MergeToolbar_Toolbar As Infragistics.Win.UltraWinToolbars.UltraToolbar = New Infragistics.Win.UltraWinToolbars.UltraToolbar("MergeToolbar")
        Dim MergeOpenButton As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("MergeOpen")
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim MergePrintButton As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("MergePrint")
        Dim MergeMailButton As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("MergeEMail2")
        Dim MergeEMailButton As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("MergeEMail3")
        Dim MergeEmailSelectedButton As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("MergeEmailSelected")
        Dim MergeEmailSelectedVendorsButton As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("MergeEmailSelectedVendors")
        Dim EditorToolbar_Toolbar As Infragistics.Win.UltraWinToolbars.UltraToolbar = New Infragistics.Win.UltraWinToolbars.UltraToolbar("EditorToolbar")
        Dim SaveLetterButton As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("SaveLetter")
        Dim PrintLetterButton As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("PrintLetter")
        Dim CloseEditorButton As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("CloseEditor")
        Dim PrintButton_SharedProps As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("MergePrint")
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim DeleteLetterButton_SharedProps As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("DeleteLetter")
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim MaintainLetterButton_SharedProps As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("MaintainLetter")
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ExitButton_SharedProps As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Exit")
        Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim AddLetter_SharedProps As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("AddLetter")
        Dim Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim EditLetter_SharedProps As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("EditLetter")
        Dim Appearance10 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim MergeButton_SharedProps As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("MergeEmail")
        Dim Appearance11 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim MergeOpenButton_SharedProps As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("MergeOpen")
        Dim Appearance12 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim CloseEditorButton_SharedProps As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("CloseEditor")
        Dim Appearance13 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim SaveLetterButton_SharedProps As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("SaveLetter")
        Dim Appearance14 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim PrintLetterButton_SharedProps As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("PrintLetter")
        Dim Appearance15 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim MergeMailButton_SharedProps As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("MergeEMail2")
        Dim Appearance16 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim VendorEmailButton As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Merge  Email Current Vendor")
        Dim MergeEMailButton_SharedProps As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("MergeEMail3")
        Dim Appearance17 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim MergeEmailSelectedButton_SharedProps As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("MergeEmailSelectedNotUsed")
        Dim bt_MergeEmailSelectedVendorsButton As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("ButtonTool1")
        Dim bt_MergeEmailSelectedButton As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("MergeEmailSelected")
        Dim Appearance18 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim bt_MergeEmailSelectedVendorsButton_SharedProps As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("MergeEmailSelectedVendors")
        Dim Appearance19 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.BaseGridView = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.BindingSource1 = New System.Windows.Forms.BindingSource(Me.components)
        Me.UltraToolbarsManager1 = New Infragistics.Win.UltraWinToolbars.UltraToolbarsManager(Me.components)
        Me.PnlMain = New System.Windows.Forms.Panel()
        Me._PnlMain_Toolbars_Dock_Area_Left = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea()
        Me._PnlMain_Toolbars_Dock_Area_Right = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea()
        Me._PnlMain_Toolbars_Dock_Area_Top = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea()
        Me._PnlMain_Toolbars_Dock_Area_Bottom = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea()
        Me.Form_Fill_Panel = New System.Windows.Forms.Panel()
        Me.PrintDialog1 = New System.Windows.Forms.PrintDialog()
        Me.PrintDocument1 = New System.Drawing.Printing.PrintDocument()
        Me.UltraPrintDocument1 = New Infragistics.Win.Printing.UltraPrintDocument(Me.components)
        CType(Me.BaseGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BindingSource1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UltraToolbarsManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PnlMain.SuspendLayout()
        Me.Form_Fill_Panel.SuspendLayout()
        Me.SuspendLayout()
        '
        'BaseGridView
        '
        Me.BaseGridView.CausesValidation = False
        Me.BaseGridView.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BaseGridView.DataSource = Me.BindingSource1
        Me.BaseGridView.DisplayLayout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ExtendLastColumn
        Me.BaseGridView.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.False
        Me.BaseGridView.DisplayLayout.EmptyRowSettings.Style = Infragistics.Win.UltraWinGrid.EmptyRowStyle.AlignWithDataRows
        Me.BaseGridView.DisplayLayout.GroupByBox.Hidden = True
        Me.BaseGridView.DisplayLayout.Override.AllowColMoving = Infragistics.Win.UltraWinGrid.AllowColMoving.WithinGroup
        Me.BaseGridView.DisplayLayout.Override.AllowColSizing = Infragistics.Win.UltraWinGrid.AllowColSizing.Free
        Me.BaseGridView.DisplayLayout.Override.AllowColSwapping = Infragistics.Win.UltraWinGrid.AllowColSwapping.NotAllowed
        Me.BaseGridView.DisplayLayout.Override.AllowRowFiltering = Infragistics.Win.DefaultableBoolean.False
        Me.BaseGridView.DisplayLayout.Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.False
        Appearance3.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.BaseGridView.DisplayLayout.Override.CellAppearance = Appearance3
        Me.BaseGridView.DisplayLayout.Override.ColumnSizingArea = Infragistics.Win.UltraWinGrid.ColumnSizingArea.EntireColumn
        Me.BaseGridView.DisplayLayout.Override.FixedHeaderIndicator = Infragistics.Win.UltraWinGrid.FixedHeaderIndicator.None
        Me.BaseGridView.DisplayLayout.Override.HeaderCheckBoxAlignment = Infragistics.Win.UltraWinGrid.HeaderCheckBoxAlignment.Left
        Me.BaseGridView.DisplayLayout.Override.HeaderCheckBoxSynchronization = Infragistics.Win.UltraWinGrid.HeaderCheckBoxSynchronization.RowsCollection
        Me.BaseGridView.DisplayLayout.Override.HeaderCheckBoxVisibility = Infragistics.Win.UltraWinGrid.HeaderCheckBoxVisibility.WhenUsingCheckEditor
        Me.BaseGridView.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortSingle
        Me.BaseGridView.DisplayLayout.Override.MergedCellStyle = Infragistics.Win.UltraWinGrid.MergedCellStyle.OnlyWhenSorted
        Me.BaseGridView.DisplayLayout.Override.RowFilterAction = Infragistics.Win.UltraWinGrid.RowFilterAction.AppearancesOnly
        Me.BaseGridView.DisplayLayout.Override.RowFilterMode = Infragistics.Win.UltraWinGrid.RowFilterMode.AllRowsInBand
        Me.BaseGridView.DisplayLayout.Override.RowSelectorHeaderStyle = Infragistics.Win.UltraWinGrid.RowSelectorHeaderStyle.None
        Me.BaseGridView.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.False
        Me.BaseGridView.DisplayLayout.Override.RowSizing = Infragistics.Win.UltraWinGrid.RowSizing.Fixed
        Me.BaseGridView.DisplayLayout.Override.SelectTypeCell = Infragistics.Win.UltraWinGrid.SelectType.None
        Me.BaseGridView.DisplayLayout.Override.SelectTypeCol = Infragistics.Win.UltraWinGrid.SelectType.None
        Me.BaseGridView.DisplayLayout.Override.SelectTypeRow = Infragistics.Win.UltraWinGrid.SelectType.Single
        Me.BaseGridView.DisplayLayout.Override.SummaryDisplayArea = Infragistics.Win.UltraWinGrid.SummaryDisplayAreas.Bottom
        Me.BaseGridView.DisplayLayout.Override.SupportDataErrorInfo = Infragistics.Win.UltraWinGrid.SupportDataErrorInfo.None
        Me.BaseGridView.DisplayLayout.Override.WrapHeaderText = Infragistics.Win.DefaultableBoolean.True
        Me.BaseGridView.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.BaseGridView.DisplayLayout.UseFixedHeaders = True
        Me.BaseGridView.DisplayLayout.ViewStyle = Infragistics.Win.UltraWinGrid.ViewStyle.SingleBand
        Me.BaseGridView.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.BaseGridView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BaseGridView.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.BaseGridView.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.BaseGridView.Location = New System.Drawing.Point(0, 119)
        Me.BaseGridView.Name = "BaseGridView"
        Me.BaseGridView.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BaseGridView.Size = New System.Drawing.Size(884, 445)
        Me.BaseGridView.TabIndex = 0
        Me.BaseGridView.UseOsThemes = Infragistics.Win.DefaultableBoolean.True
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
        Me.UltraToolbarsManager1.Style = Infragistics.Win.UltraWinToolbars.ToolbarStyle.Office2013
        LettersToolbar_Toolbar.DockedColumn = 0
        LettersToolbar_Toolbar.DockedRow = 0
        ButtonTool2.InstanceProps.IsFirstInGroup = True
        MaintainLetterButton.InstanceProps.IsFirstInGroup = True
        ExitButton.InstanceProps.IsFirstInGroup = True
        LettersToolbar_Toolbar.NonInheritedTools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool2, EditLetterButton, DeleteLetterButton, MaintainLetterButton, ExitButton})
        LettersToolbar_Toolbar.Settings.AllowCustomize = Infragistics.Win.DefaultableBoolean.False
        LettersToolbar_Toolbar.Settings.AllowDockBottom = Infragistics.Win.DefaultableBoolean.False
        LettersToolbar_Toolbar.Settings.AllowDockLeft = Infragistics.Win.DefaultableBoolean.False
        LettersToolbar_Toolbar.Settings.AllowDockRight = Infragistics.Win.DefaultableBoolean.False
        LettersToolbar_Toolbar.Settings.AllowDockTop = Infragistics.Win.DefaultableBoolean.True
        LettersToolbar_Toolbar.Settings.AllowFloating = Infragistics.Win.DefaultableBoolean.False
        LettersToolbar_Toolbar.Settings.AllowHiding = Infragistics.Win.DefaultableBoolean.False
        LettersToolbar_Toolbar.Settings.GrabHandleStyle = Infragistics.Win.UltraWinToolbars.GrabHandleStyle.None
        LettersToolbar_Toolbar.Text = "LettersToolbar"
        MergeToolbar_Toolbar.DockedColumn = 0
        MergeToolbar_Toolbar.DockedRow = 1
        Appearance4.TextHAlignAsString = "Left"
        MergeOpenButton.InstanceProps.AppearancesSmall.AppearanceOnToolbar = Appearance4
        MergeToolbar_Toolbar.NonInheritedTools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {MergeOpenButton, MergePrintButton, MergeMailButton, MergeEMailButton, MergeEmailSelectedButton, MergeEmailSelectedVendorsButton})
        MergeToolbar_Toolbar.Settings.AllowCustomize = Infragistics.Win.DefaultableBoolean.False
        MergeToolbar_Toolbar.Settings.AllowFloating = Infragistics.Win.DefaultableBoolean.False
        MergeToolbar_Toolbar.Settings.AllowHiding = Infragistics.Win.DefaultableBoolean.False
        MergeToolbar_Toolbar.Settings.GrabHandleStyle = Infragistics.Win.UltraWinToolbars.GrabHandleStyle.None
        MergeToolbar_Toolbar.Settings.UseLargeImages = Infragistics.Win.DefaultableBoolean.False
        MergeToolbar_Toolbar.Text = "MergeToolbar"
        EditorToolbar_Toolbar.DockedColumn = 0
        EditorToolbar_Toolbar.DockedRow = 2
        EditorToolbar_Toolbar.NonInheritedTools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {SaveLetterButton, PrintLetterButton, CloseEditorButton})
        EditorToolbar_Toolbar.Text = "EditorToolbar"
        Me.UltraToolbarsManager1.Toolbars.AddRange(New Infragistics.Win.UltraWinToolbars.UltraToolbar() {LettersToolbar_Toolbar, MergeToolbar_Toolbar, EditorToolbar_Toolbar})
        Me.UltraToolbarsManager1.ToolbarSettings.AllowCustomize = Infragistics.Win.DefaultableBoolean.False
        Me.UltraToolbarsManager1.ToolbarSettings.AllowDockBottom = Infragistics.Win.DefaultableBoolean.False
        Me.UltraToolbarsManager1.ToolbarSettings.AllowDockLeft = Infragistics.Win.DefaultableBoolean.False
        Me.UltraToolbarsManager1.ToolbarSettings.AllowDockRight = Infragistics.Win.DefaultableBoolean.False
        Me.UltraToolbarsManager1.ToolbarSettings.AllowDockTop = Infragistics.Win.DefaultableBoolean.True
        Me.UltraToolbarsManager1.ToolbarSettings.AllowFloating = Infragistics.Win.DefaultableBoolean.False
        Me.UltraToolbarsManager1.ToolbarSettings.AllowHiding = Infragistics.Win.DefaultableBoolean.False
        Me.UltraToolbarsManager1.ToolbarSettings.FillEntireRow = Infragistics.Win.DefaultableBoolean.True
        Appearance5.Image = My.Resources.Resources.printer_16x16
        PrintButton_SharedProps.SharedPropsInternal.AppearancesSmall.Appearance = Appearance5
        PrintButton_SharedProps.SharedPropsInternal.Caption = "Merge && Print Selected"
        PrintButton_SharedProps.SharedPropsInternal.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageAndText
        Appearance6.Image = My.Resources.Resources.delete_2_16x16
        DeleteLetterButton_SharedProps.SharedPropsInternal.AppearancesSmall.Appearance = Appearance6
        DeleteLetterButton_SharedProps.SharedPropsInternal.Caption = "Delete Document"
        DeleteLetterButton_SharedProps.SharedPropsInternal.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageAndText
        Appearance7.Image = My.Resources.Resources.settings_16x16
        MaintainLetterButton_SharedProps.SharedPropsInternal.AppearancesSmall.Appearance = Appearance7
        MaintainLetterButton_SharedProps.SharedPropsInternal.Caption = "Edit Properties"
        MaintainLetterButton_SharedProps.SharedPropsInternal.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageAndText
        Appearance8.Image = My.Resources.Resources.close_print_preview_16x16
        ExitButton_SharedProps.SharedPropsInternal.AppearancesSmall.Appearance = Appearance8
        ExitButton_SharedProps.SharedPropsInternal.Caption = "Exit"
        ExitButton_SharedProps.SharedPropsInternal.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageAndText
        ExitButton_SharedProps.SharedPropsInternal.Visible = False
        Appearance9.Image = My.Resources.Resources.document_add_16x16
        AddLetter_SharedProps.SharedPropsInternal.AppearancesSmall.Appearance = Appearance9
        AddLetter_SharedProps.SharedPropsInternal.Caption = "Add Document"
        AddLetter_SharedProps.SharedPropsInternal.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageAndText
        Appearance10.Image = My.Resources.Resources.document_edit_16x16
        EditLetter_SharedProps.SharedPropsInternal.AppearancesSmall.Appearance = Appearance10
        EditLetter_SharedProps.SharedPropsInternal.Caption = "Edit Document"
        EditLetter_SharedProps.SharedPropsInternal.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageAndText
        Appearance11.Image = My.Resources.Resources.email_16x16
        MergeButton_SharedProps.SharedPropsInternal.AppearancesSmall.Appearance = Appearance11
        MergeButton_SharedProps.SharedPropsInternal.Caption = "Merge && Email Selected"
        MergeButton_SharedProps.SharedPropsInternal.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageAndText
        Appearance12.Image = My.Resources.Resources.insert_merge_field_16x16
        MergeOpenButton_SharedProps.SharedPropsInternal.AppearancesSmall.Appearance = Appearance12
        MergeOpenButton_SharedProps.SharedPropsInternal.Caption = "Merge && Preview Current"
        MergeOpenButton_SharedProps.SharedPropsInternal.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageAndText
        MergeOpenButton_SharedProps.SharedPropsInternal.Spring = True
        Appearance13.Image = My.Resources.Resources.close_print_preview_16x16
        CloseEditorButton_SharedProps.SharedPropsInternal.AppearancesSmall.Appearance = Appearance13
        CloseEditorButton_SharedProps.SharedPropsInternal.Caption = "Close Editor"
        CloseEditorButton_SharedProps.SharedPropsInternal.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageAndText
        Appearance14.Image = My.Resources.Resources.save_16x16
        SaveLetterButton_SharedProps.SharedPropsInternal.AppearancesSmall.Appearance = Appearance14
        SaveLetterButton_SharedProps.SharedPropsInternal.Caption = "Save"
        SaveLetterButton_SharedProps.SharedPropsInternal.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageAndText
        Appearance15.Image = My.Resources.Resources.printer_16x16
        PrintLetterButton_SharedProps.SharedPropsInternal.AppearancesSmall.Appearance = Appearance15
        PrintLetterButton_SharedProps.SharedPropsInternal.Caption = "Print"
        PrintLetterButton_SharedProps.SharedPropsInternal.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageAndText
        Appearance16.Image = My.Resources.Resources.email_16x16
        MergeMailButton_SharedProps.SharedPropsInternal.AppearancesSmall.Appearance = Appearance16
        MergeMailButton_SharedProps.SharedPropsInternal.Caption = "Merge && EMail Current"
        MergeMailButton_SharedProps.SharedPropsInternal.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageAndText
        Appearance17.Image = My.Resources.Resources.email_16x16
        MergeEMailButton_SharedProps.SharedPropsInternal.AppearancesSmall.Appearance = Appearance17
        MergeEMailButton_SharedProps.SharedPropsInternal.Caption = "Merge & Email Current Vendor"
        MergeEMailButton_SharedProps.SharedPropsInternal.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageAndText
        bt_MergeEmailSelectedVendorsButton.SharedPropsInternal.Caption = "Merge && Email Selected"
        bt_MergeEmailSelectedVendorsButton.SharedPropsInternal.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageAndText
        Appearance18.Image = My.Resources.Resources.email_16x16
        bt_MergeEmailSelectedButton.SharedPropsInternal.AppearancesSmall.Appearance = Appearance18
        bt_MergeEmailSelectedButton.SharedPropsInternal.Caption = "Merge & Email Selected"
        bt_MergeEmailSelectedButton.SharedPropsInternal.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageAndText
        Appearance19.Image = My.Resources.Resources.email_16x16
        bt_MergeEmailSelectedVendorsButton_SharedProps.SharedPropsInternal.AppearancesSmall.Appearance = Appearance19
        bt_MergeEmailSelectedVendorsButton_SharedProps.SharedPropsInternal.Caption = "Merge && EMail Selected Vendors"
        bt_MergeEmailSelectedVendorsButton_SharedProps.SharedPropsInternal.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageAndText
        Me.UltraToolbarsManager1.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {PrintButton_SharedProps, DeleteLetterButton_SharedProps, MaintainLetterButton_SharedProps, ExitButton_SharedProps, AddLetter_SharedProps, EditLetter_SharedProps, MergeButton_SharedProps, MergeOpenButton_SharedProps, CloseEditorButton_SharedProps, SaveLetterButton_SharedProps, PrintLetterButton_SharedProps, MergeMailButton_SharedProps, VendorEmailButton, MergeEMailButton_SharedProps, MergeEmailSelectedButton_SharedProps, bt_MergeEmailSelectedVendorsButton, bt_MergeEmailSelectedButton, bt_MergeEmailSelectedVendorsButton_SharedProps})
        Me.UltraToolbarsManager1.UseAppStyling = False
        '
        'PnlMain
        '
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
        '_PnlMain_Toolbars_Dock_Area_Left
        '
        Me._PnlMain_Toolbars_Dock_Area_Left.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._PnlMain_Toolbars_Dock_Area_Left.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(245, Byte), Integer))
        Me._PnlMain_Toolbars_Dock_Area_Left.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Left
        Me._PnlMain_Toolbars_Dock_Area_Left.ForeColor = System.Drawing.SystemColors.ControlText
        Me._PnlMain_Toolbars_Dock_Area_Left.Location = New System.Drawing.Point(0, 119)
        Me._PnlMain_Toolbars_Dock_Area_Left.Name = "_PnlMain_Toolbars_Dock_Area_Left"
        Me._PnlMain_Toolbars_Dock_Area_Left.Size = New System.Drawing.Size(0, 445)
        Me._PnlMain_Toolbars_Dock_Area_Left.ToolbarsManager = Me.UltraToolbarsManager1
        Me._PnlMain_Toolbars_Dock_Area_Left.UseAppStyling = False
        '
        '_PnlMain_Toolbars_Dock_Area_Right
        '
        Me._PnlMain_Toolbars_Dock_Area_Right.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._PnlMain_Toolbars_Dock_Area_Right.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(245, Byte), Integer))
        Me._PnlMain_Toolbars_Dock_Area_Right.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Right
        Me._PnlMain_Toolbars_Dock_Area_Right.ForeColor = System.Drawing.SystemColors.ControlText
        Me._PnlMain_Toolbars_Dock_Area_Right.Location = New System.Drawing.Point(884, 119)
        Me._PnlMain_Toolbars_Dock_Area_Right.Name = "_PnlMain_Toolbars_Dock_Area_Right"
        Me._PnlMain_Toolbars_Dock_Area_Right.Size = New System.Drawing.Size(0, 445)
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
        Me._PnlMain_Toolbars_Dock_Area_Top.Size = New System.Drawing.Size(884, 119)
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
        'PrintDialog1
        '
        Me.PrintDialog1.UseEXDialog = True
        '
        'LettersForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(884, 564)
        Me.Controls.Add(Me.Form_Fill_Panel)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "LettersForm"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Letters"
        CType(Me.BaseGridView, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BindingSource1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UltraToolbarsManager1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PnlMain.ResumeLayout(False)
        Me.Form_Fill_Panel.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents BaseGridView As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents BindingSource1 As System.Windows.Forms.BindingSource
    Friend WithEvents UltraToolbarsManager1 As Infragistics.Win.UltraWinToolbars.UltraToolbarsManager
    Friend WithEvents PnlMain As System.Windows.Forms.Panel
    Friend WithEvents _PnlMain_Toolbars_Dock_Area_Left As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _PnlMain_Toolbars_Dock_Area_Right As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _PnlMain_Toolbars_Dock_Area_Top As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _PnlMain_Toolbars_Dock_Area_Bottom As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents Form_Fill_Panel As System.Windows.Forms.Panel
    Friend WithEvents PrintDialog1 As System.Windows.Forms.PrintDialog
    Friend WithEvents PrintDocument1 As System.Drawing.Printing.PrintDocument
    Friend WithEvents UltraPrintDocument1 As Infragistics.Win.Printing.UltraPrintDocument
End Class
