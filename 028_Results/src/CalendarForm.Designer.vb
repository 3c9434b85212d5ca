Partial Class CalendarForm
    Inherits System.Windows.Forms.Form
    Implements Infragistics.Win.IUIElementDrawFilter

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim DateInterval1 As Infragistics.Win.UltraWinSchedule.DateInterval = New Infragistics.Win.UltraWinSchedule.DateInterval
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim OptionSet1 As Infragistics.Win.UltraWinToolbars.OptionSet = New Infragistics.Win.UltraWinToolbars.OptionSet("ViewStyle")
        Dim OptionSet2 As Infragistics.Win.UltraWinToolbars.OptionSet = New Infragistics.Win.UltraWinToolbars.OptionSet("DateButtons")
        Dim UltraToolbar1 As Infragistics.Win.UltraWinToolbars.UltraToolbar = New Infragistics.Win.UltraWinToolbars.UltraToolbar("tlbMainToolbar")
        Dim PopupMenuTool1 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("New")
        Dim StateButtonTool1 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("Day", "DateButtons")
        Dim StateButtonTool2 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("Week", "DateButtons")
        Dim StateButtonTool3 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("Month", "DateButtons")
        Dim StateButtonTool4 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("TimeLine", "DateButtons")
        Dim ButtonTool1 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("RefreshCalendar")
        Dim ComboBoxTool1 As Infragistics.Win.UltraWinToolbars.ComboBoxTool = New Infragistics.Win.UltraWinToolbars.ComboBoxTool("Department")
        Dim PopupMenuTool2 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("New")
        Dim ButtonTool2 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("NewAppointment")
        Dim ButtonTool3 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("AddAppointment")
        Dim ButtonTool4 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("NewAppointment")
        Dim StateButtonTool5 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("Day", "DateButtons")
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim StateButtonTool6 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("Week", "DateButtons")
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim StateButtonTool7 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("Month", "DateButtons")
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim StateButtonTool8 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("TimeLine", "DateButtons")
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool5 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("RefreshCalendar")
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ComboBoxTool2 As Infragistics.Win.UltraWinToolbars.ComboBoxTool = New Infragistics.Win.UltraWinToolbars.ComboBoxTool("Department")
        Dim ValueList1 As Infragistics.Win.ValueList = New Infragistics.Win.ValueList(0)
        Dim UltraExplorerBarGroup1 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Me.UltraExplorerBarContainerControl1 = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl
        Me.CalendarPane1 = New Results.OutlookCalendarPane
        Me.UltraCalendarInfo1 = New Infragistics.Win.UltraWinSchedule.UltraCalendarInfo(Me.components)
        Me.UltraCalendarLook1 = New Infragistics.Win.UltraWinSchedule.UltraCalendarLook(Me.components)
        Me.Form_Fill_Panel = New System.Windows.Forms.Panel
        Me.Splitter1 = New System.Windows.Forms.Splitter
        Me.PnlMain = New System.Windows.Forms.Panel
        Me.UltraTimelineView1 = New Infragistics.Win.UltraWinSchedule.UltraTimelineView
        Me.UltraWeekView1 = New Infragistics.Win.UltraWinSchedule.UltraWeekView
        Me.UltraMonthViewSingle1 = New Infragistics.Win.UltraWinSchedule.UltraMonthViewSingle
        Me.UltraDayView1 = New Infragistics.Win.UltraWinSchedule.UltraDayView
        Me._PnlMain_Toolbars_Dock_Area_Left = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me.UltraToolbarsManager1 = New Infragistics.Win.UltraWinToolbars.UltraToolbarsManager(Me.components)
        Me._PnlMain_Toolbars_Dock_Area_Right = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me._PnlMain_Toolbars_Dock_Area_Top = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me._PnlMain_Toolbars_Dock_Area_Bottom = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me.PnlLeft = New System.Windows.Forms.Panel
        Me.UltraExplorerBar1 = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBar
        Me.ContextMenu1 = New Infragistics.Win.IGControls.IGContextMenu
        Me.ContextMenuT = New Infragistics.Win.IGControls.IGContextMenu
        Me.UltraExplorerBarContainerControl1.SuspendLayout()
        Me.Form_Fill_Panel.SuspendLayout()
        Me.PnlMain.SuspendLayout()
        CType(Me.UltraTimelineView1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UltraWeekView1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UltraMonthViewSingle1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UltraDayView1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UltraToolbarsManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PnlLeft.SuspendLayout()
        CType(Me.UltraExplorerBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraExplorerBar1.SuspendLayout()
        Me.SuspendLayout()
        '
        'UltraExplorerBarContainerControl1
        '
        Me.UltraExplorerBarContainerControl1.Controls.Add(Me.CalendarPane1)
        Me.UltraExplorerBarContainerControl1.Location = New System.Drawing.Point(1, 26)
        Me.UltraExplorerBarContainerControl1.Name = "UltraExplorerBarContainerControl1"
        Me.UltraExplorerBarContainerControl1.Size = New System.Drawing.Size(170, 373)
        Me.UltraExplorerBarContainerControl1.TabIndex = 0
        '
        'CalendarPane1
        '
        Me.CalendarPane1.BackColor = System.Drawing.Color.White
        Me.CalendarPane1.CalendarInfo = Me.UltraCalendarInfo1
        Me.CalendarPane1.CalendarLook = Me.UltraCalendarLook1
        Me.CalendarPane1.DefaultOwnerName = "<Logged-in User>"
        Me.CalendarPane1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CalendarPane1.Location = New System.Drawing.Point(0, 0)
        Me.CalendarPane1.Name = "CalendarPane1"
        Me.CalendarPane1.Size = New System.Drawing.Size(170, 373)
        Me.CalendarPane1.TabIndex = 0
        Me.CalendarPane1.TrailingDaysVisible = True
        Me.CalendarPane1.ViewStyle = Infragistics.Win.UltraWinSchedule.ViewStyle.Office2010
        '
        'UltraCalendarInfo1
        '
        Me.UltraCalendarInfo1.AllowRecurringAppointments = True
        '
        'UltraCalendarInfo1.DataBindingsForAppointments
        '
        Me.UltraCalendarInfo1.DataBindingsForAppointments.BindingContextControl = Me
        '
        'UltraCalendarInfo1.DataBindingsForOwners
        '
        Me.UltraCalendarInfo1.DataBindingsForOwners.BindingContextControl = Me
        '
        'UltraCalendarLook1
        '
        Me.UltraCalendarLook1.ViewStyle = Infragistics.Win.UltraWinSchedule.ViewStyle.Office2010
        '
        'Form_Fill_Panel
        '
        Me.Form_Fill_Panel.Controls.Add(Me.Splitter1)
        Me.Form_Fill_Panel.Controls.Add(Me.PnlMain)
        Me.Form_Fill_Panel.Controls.Add(Me.PnlLeft)
        Me.Form_Fill_Panel.Cursor = System.Windows.Forms.Cursors.Default
        Me.Form_Fill_Panel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Form_Fill_Panel.Location = New System.Drawing.Point(0, 0)
        Me.Form_Fill_Panel.Name = "Form_Fill_Panel"
        Me.Form_Fill_Panel.Size = New System.Drawing.Size(800, 470)
        Me.Form_Fill_Panel.TabIndex = 0
        '
        'Splitter1
        '
        Me.Splitter1.BackColor = System.Drawing.Color.Navy
        Me.Splitter1.Location = New System.Drawing.Point(172, 0)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(2, 470)
        Me.Splitter1.TabIndex = 7
        Me.Splitter1.TabStop = False
        '
        'PnlMain
        '
        Me.PnlMain.Controls.Add(Me.UltraTimelineView1)
        Me.PnlMain.Controls.Add(Me.UltraWeekView1)
        Me.PnlMain.Controls.Add(Me.UltraMonthViewSingle1)
        Me.PnlMain.Controls.Add(Me.UltraDayView1)
        Me.PnlMain.Controls.Add(Me._PnlMain_Toolbars_Dock_Area_Left)
        Me.PnlMain.Controls.Add(Me._PnlMain_Toolbars_Dock_Area_Right)
        Me.PnlMain.Controls.Add(Me._PnlMain_Toolbars_Dock_Area_Top)
        Me.PnlMain.Controls.Add(Me._PnlMain_Toolbars_Dock_Area_Bottom)
        Me.PnlMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PnlMain.Location = New System.Drawing.Point(172, 0)
        Me.PnlMain.Name = "PnlMain"
        Me.PnlMain.Size = New System.Drawing.Size(628, 470)
        Me.PnlMain.TabIndex = 6
        '
        'UltraTimelineView1
        '
        Me.UltraTimelineView1.AdditionalIntervals.Add(DateInterval1)
        Me.UltraTimelineView1.CalendarInfo = Me.UltraCalendarInfo1
        Me.UltraTimelineView1.CalendarLook = Me.UltraCalendarLook1
        Me.UltraTimelineView1.ColumnWidth = 0
        Me.UltraTimelineView1.Location = New System.Drawing.Point(334, 126)
        Me.UltraTimelineView1.Name = "UltraTimelineView1"
        Me.UltraTimelineView1.Size = New System.Drawing.Size(195, 225)
        Me.UltraTimelineView1.TabIndex = 4
        Me.UltraTimelineView1.Visible = False
        '
        'UltraWeekView1
        '
        Me.UltraWeekView1.CalendarInfo = Me.UltraCalendarInfo1
        Me.UltraWeekView1.CalendarLook = Me.UltraCalendarLook1
        Me.UltraWeekView1.Location = New System.Drawing.Point(160, 232)
        Me.UltraWeekView1.Name = "UltraWeekView1"
        Me.UltraWeekView1.Size = New System.Drawing.Size(168, 144)
        Me.UltraWeekView1.TabIndex = 2
        Me.UltraWeekView1.Visible = False
        '
        'UltraMonthViewSingle1
        '
        Me.UltraMonthViewSingle1.CalendarInfo = Me.UltraCalendarInfo1
        Me.UltraMonthViewSingle1.CalendarLook = Me.UltraCalendarLook1
        Me.UltraMonthViewSingle1.Location = New System.Drawing.Point(160, 72)
        Me.UltraMonthViewSingle1.Name = "UltraMonthViewSingle1"
        Me.UltraMonthViewSingle1.Size = New System.Drawing.Size(168, 152)
        Me.UltraMonthViewSingle1.TabIndex = 1
        Me.UltraMonthViewSingle1.Visible = False
        '
        'UltraDayView1
        '
        Appearance1.BackColor = System.Drawing.SystemColors.Control
        Me.UltraDayView1.Appearance = Appearance1
        Me.UltraDayView1.CalendarInfo = Me.UltraCalendarInfo1
        Me.UltraDayView1.CalendarLook = Me.UltraCalendarLook1
        Me.UltraDayView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraDayView1.Location = New System.Drawing.Point(0, 27)
        Me.UltraDayView1.Name = "UltraDayView1"
        Me.UltraDayView1.Size = New System.Drawing.Size(628, 443)
        Me.UltraDayView1.TabIndex = 0
        Me.UltraDayView1.Text = "ultraDayView1"
        '
        '_PnlMain_Toolbars_Dock_Area_Left
        '
        Me._PnlMain_Toolbars_Dock_Area_Left.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._PnlMain_Toolbars_Dock_Area_Left.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(245, Byte), Integer))
        Me._PnlMain_Toolbars_Dock_Area_Left.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Left
        Me._PnlMain_Toolbars_Dock_Area_Left.ForeColor = System.Drawing.SystemColors.ControlText
        Me._PnlMain_Toolbars_Dock_Area_Left.Location = New System.Drawing.Point(0, 27)
        Me._PnlMain_Toolbars_Dock_Area_Left.Name = "_PnlMain_Toolbars_Dock_Area_Left"
        Me._PnlMain_Toolbars_Dock_Area_Left.Size = New System.Drawing.Size(0, 443)
        Me._PnlMain_Toolbars_Dock_Area_Left.ToolbarsManager = Me.UltraToolbarsManager1
        Me._PnlMain_Toolbars_Dock_Area_Left.UseAppStyling = False
        '
        'UltraToolbarsManager1
        '
        Me.UltraToolbarsManager1.DesignerFlags = 1
        Me.UltraToolbarsManager1.DockWithinContainer = Me.PnlMain
        Me.UltraToolbarsManager1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.UltraToolbarsManager1.LockToolbars = True
        OptionSet1.AllowAllUp = False
        OptionSet2.AllowAllUp = False
        Me.UltraToolbarsManager1.OptionSets.Add(OptionSet1)
        Me.UltraToolbarsManager1.OptionSets.Add(OptionSet2)
        Me.UltraToolbarsManager1.RuntimeCustomizationOptions = Infragistics.Win.UltraWinToolbars.RuntimeCustomizationOptions.None
        Me.UltraToolbarsManager1.ShowFullMenusDelay = 500
        Me.UltraToolbarsManager1.ShowQuickCustomizeButton = False
        Me.UltraToolbarsManager1.Style = Infragistics.Win.UltraWinToolbars.ToolbarStyle.Office2010
        UltraToolbar1.DockedColumn = 0
        UltraToolbar1.DockedRow = 0
        PopupMenuTool1.InstanceProps.IsFirstInGroup = True
        StateButtonTool1.Checked = True
        StateButtonTool1.InstanceProps.IsFirstInGroup = True
        ButtonTool1.InstanceProps.IsFirstInGroup = True
        ComboBoxTool1.InstanceProps.Width = 334
        UltraToolbar1.NonInheritedTools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {PopupMenuTool1, StateButtonTool1, StateButtonTool2, StateButtonTool3, StateButtonTool4, ButtonTool1, ComboBoxTool1})
        UltraToolbar1.Settings.AllowCustomize = Infragistics.Win.DefaultableBoolean.[False]
        UltraToolbar1.Settings.AllowDockBottom = Infragistics.Win.DefaultableBoolean.[False]
        UltraToolbar1.Settings.AllowDockLeft = Infragistics.Win.DefaultableBoolean.[False]
        UltraToolbar1.Settings.AllowDockRight = Infragistics.Win.DefaultableBoolean.[False]
        UltraToolbar1.Settings.AllowDockTop = Infragistics.Win.DefaultableBoolean.[True]
        UltraToolbar1.Settings.AllowFloating = Infragistics.Win.DefaultableBoolean.[False]
        UltraToolbar1.Settings.AllowHiding = Infragistics.Win.DefaultableBoolean.[False]
        UltraToolbar1.Settings.FillEntireRow = Infragistics.Win.DefaultableBoolean.[True]
        UltraToolbar1.Settings.GrabHandleStyle = Infragistics.Win.UltraWinToolbars.GrabHandleStyle.None
        UltraToolbar1.Settings.PaddingBottom = 2
        UltraToolbar1.Settings.PaddingTop = 2
        UltraToolbar1.Text = "tlbMainToolbar"
        Me.UltraToolbarsManager1.Toolbars.AddRange(New Infragistics.Win.UltraWinToolbars.UltraToolbar() {UltraToolbar1})
        PopupMenuTool2.SharedPropsInternal.Caption = "Add"
        PopupMenuTool2.SharedPropsInternal.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageAndText
        PopupMenuTool2.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool2})
        ButtonTool3.SharedPropsInternal.Caption = "&Appointment"
        ButtonTool3.SharedPropsInternal.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageAndText
        ButtonTool3.SharedPropsInternal.ToolTipText = "Add a new Appointment"
        ButtonTool4.SharedPropsInternal.Caption = "Appointment"
        ButtonTool4.SharedPropsInternal.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageAndText
        ButtonTool4.SharedPropsInternal.ToolTipText = "Add a new Owner"
        StateButtonTool5.Checked = True
        StateButtonTool5.OptionSetKey = "DateButtons"
        Appearance2.Image = My.Resources.Resources.calendar_day_16x16
        StateButtonTool5.SharedPropsInternal.AppearancesSmall.Appearance = Appearance2
        StateButtonTool5.SharedPropsInternal.Caption = "Day"
        StateButtonTool5.SharedPropsInternal.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageAndText
        StateButtonTool6.OptionSetKey = "DateButtons"
        Appearance3.Image = My.Resources.Resources.calendar_week_16x16
        StateButtonTool6.SharedPropsInternal.AppearancesSmall.Appearance = Appearance3
        StateButtonTool6.SharedPropsInternal.Caption = "Week"
        StateButtonTool6.SharedPropsInternal.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageAndText
        StateButtonTool7.OptionSetKey = "DateButtons"
        Appearance4.Image = My.Resources.Resources.calendar_month_16x16
        StateButtonTool7.SharedPropsInternal.AppearancesSmall.Appearance = Appearance4
        StateButtonTool7.SharedPropsInternal.Caption = "Month"
        StateButtonTool7.SharedPropsInternal.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageAndText
        StateButtonTool8.OptionSetKey = "DateButtons"
        Appearance5.Image = My.Resources.Resources.calendar_multi_month_16x16
        StateButtonTool8.SharedPropsInternal.AppearancesSmall.Appearance = Appearance5
        StateButtonTool8.SharedPropsInternal.Caption = "Timeline"
        StateButtonTool8.SharedPropsInternal.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageAndText
        Appearance6.Image = My.Resources.Resources.refresh_16x16
        ButtonTool5.SharedPropsInternal.AppearancesSmall.Appearance = Appearance6
        ButtonTool5.SharedPropsInternal.Caption = "Refresh"
        ButtonTool5.SharedPropsInternal.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageAndText
        ComboBoxTool2.SharedPropsInternal.Caption = "View Users by Department"
        ComboBoxTool2.SharedPropsInternal.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageAndText
        ComboBoxTool2.ValueList = ValueList1
        Me.UltraToolbarsManager1.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {PopupMenuTool2, ButtonTool3, ButtonTool4, StateButtonTool5, StateButtonTool6, StateButtonTool7, StateButtonTool8, ButtonTool5, ComboBoxTool2})
        Me.UltraToolbarsManager1.UseAppStyling = False
        '
        '_PnlMain_Toolbars_Dock_Area_Right
        '
        Me._PnlMain_Toolbars_Dock_Area_Right.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._PnlMain_Toolbars_Dock_Area_Right.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(245, Byte), Integer))
        Me._PnlMain_Toolbars_Dock_Area_Right.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Right
        Me._PnlMain_Toolbars_Dock_Area_Right.ForeColor = System.Drawing.SystemColors.ControlText
        Me._PnlMain_Toolbars_Dock_Area_Right.Location = New System.Drawing.Point(628, 27)
        Me._PnlMain_Toolbars_Dock_Area_Right.Name = "_PnlMain_Toolbars_Dock_Area_Right"
        Me._PnlMain_Toolbars_Dock_Area_Right.Size = New System.Drawing.Size(0, 443)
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
        Me._PnlMain_Toolbars_Dock_Area_Top.Size = New System.Drawing.Size(628, 27)
        Me._PnlMain_Toolbars_Dock_Area_Top.ToolbarsManager = Me.UltraToolbarsManager1
        Me._PnlMain_Toolbars_Dock_Area_Top.UseAppStyling = False
        '
        '_PnlMain_Toolbars_Dock_Area_Bottom
        '
        Me._PnlMain_Toolbars_Dock_Area_Bottom.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._PnlMain_Toolbars_Dock_Area_Bottom.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(245, Byte), Integer))
        Me._PnlMain_Toolbars_Dock_Area_Bottom.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Bottom
        Me._PnlMain_Toolbars_Dock_Area_Bottom.ForeColor = System.Drawing.SystemColors.ControlText
        Me._PnlMain_Toolbars_Dock_Area_Bottom.Location = New System.Drawing.Point(0, 470)
        Me._PnlMain_Toolbars_Dock_Area_Bottom.Name = "_PnlMain_Toolbars_Dock_Area_Bottom"
        Me._PnlMain_Toolbars_Dock_Area_Bottom.Size = New System.Drawing.Size(628, 0)
        Me._PnlMain_Toolbars_Dock_Area_Bottom.ToolbarsManager = Me.UltraToolbarsManager1
        Me._PnlMain_Toolbars_Dock_Area_Bottom.UseAppStyling = False
        '
        'PnlLeft
        '
        Me.PnlLeft.BackColor = System.Drawing.Color.White
        Me.PnlLeft.Controls.Add(Me.UltraExplorerBar1)
        Me.PnlLeft.Dock = System.Windows.Forms.DockStyle.Left
        Me.PnlLeft.Location = New System.Drawing.Point(0, 0)
        Me.PnlLeft.Name = "PnlLeft"
        Me.PnlLeft.Size = New System.Drawing.Size(172, 470)
        Me.PnlLeft.TabIndex = 5
        '
        'UltraExplorerBar1
        '
        Me.UltraExplorerBar1.Controls.Add(Me.UltraExplorerBarContainerControl1)
        Me.UltraExplorerBar1.Dock = System.Windows.Forms.DockStyle.Fill
        UltraExplorerBarGroup1.Container = Me.UltraExplorerBarContainerControl1
        UltraExplorerBarGroup1.Key = "Calendar"
        Appearance7.Image = My.Resources.Resources.calendar_32x32
        UltraExplorerBarGroup1.Settings.AppearancesSmall.HeaderAppearance = Appearance7
        UltraExplorerBarGroup1.Text = "Calendar"
        Me.UltraExplorerBar1.Groups.AddRange(New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup() {UltraExplorerBarGroup1})
        Me.UltraExplorerBar1.GroupSettings.Style = Infragistics.Win.UltraWinExplorerBar.GroupStyle.ListViewSmall
        Me.UltraExplorerBar1.ImageSizeLarge = New System.Drawing.Size(24, 24)
        Me.UltraExplorerBar1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.UltraExplorerBar1.Location = New System.Drawing.Point(0, 0)
        Me.UltraExplorerBar1.Name = "UltraExplorerBar1"
        Me.UltraExplorerBar1.NavigationMaxGroupHeaders = 4
        Me.UltraExplorerBar1.Size = New System.Drawing.Size(172, 470)
        Me.UltraExplorerBar1.Style = Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarStyle.Office2010
        Me.UltraExplorerBar1.TabIndex = 1
        Me.UltraExplorerBar1.ViewStyle = Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarViewStyle.OutlookNavigationPaneEx
        '
        'ContextMenu1
        '
        Me.ContextMenu1.ImageList = Nothing
        Me.ContextMenu1.Style = Infragistics.Win.IGControls.MenuStyle.OfficeXP
        '
        'ContextMenuT
        '
        Me.ContextMenuT.ImageList = Nothing
        Me.ContextMenuT.Style = Infragistics.Win.IGControls.MenuStyle.OfficeXP
        '
        'CalendarForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(800, 470)
        Me.Controls.Add(Me.Form_Fill_Panel)
        Me.Name = "CalendarForm"
        Me.Text = "Calendar"
        Me.UltraExplorerBarContainerControl1.ResumeLayout(False)
        Me.Form_Fill_Panel.ResumeLayout(False)
        Me.PnlMain.ResumeLayout(False)
        CType(Me.UltraTimelineView1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UltraWeekView1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UltraMonthViewSingle1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UltraDayView1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UltraToolbarsManager1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PnlLeft.ResumeLayout(False)
        CType(Me.UltraExplorerBar1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraExplorerBar1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
