<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class MainForm

    Public Sub New()
        InitializeComponent()
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents dlgMainOpen As System.Windows.Forms.OpenFileDialog

    ''' <summary>
    ''' The ribbon's buttons and groups, which the framework's menu API lists and shows or hides.
    ''' </summary>
    Friend ReadOnly legacyRibbonButtons As New List(Of Infragistics.Win.UltraWinToolbars.ToolBase)
    Friend ReadOnly legacyRibbonGroups As New List(Of Infragistics.Win.UltraWinToolbars.RibbonGroup)

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.UltraStatusBar1 = New Infragistics.Win.UltraWinStatusBar.UltraStatusBar()
        Me.UltraToolbarsManager1 = New Infragistics.Win.UltraWinToolbars.UltraToolbarsManager(Me.components)
        Me._MainForm_Toolbars_Dock_Area_Left = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea()
        Me._MainForm_Toolbars_Dock_Area_Right = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea()
        Me._MainForm_Toolbars_Dock_Area_Top = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea()
        Me._MainForm_Toolbars_Dock_Area_Bottom = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea()
        Me.TabbedView = New Telerik.WinControls.UI.Docking.RadDock()
        Me.DocumentContainer1 = New Telerik.WinControls.UI.Docking.DocumentContainer()
        Me.DocumentContainer2 = New Telerik.WinControls.UI.Docking.DocumentContainer()
        Me.InboxControlStyler1 = New Infragistics.Win.AppStyling.Runtime.InboxControlStyler(Me.components)
        Me.dlgMainOpen = New System.Windows.Forms.OpenFileDialog()
        CType(Me.UltraToolbarsManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'UltraStatusBar1
        '
        Me.UltraStatusBar1.Panels.Add("Status")
        Me.UltraStatusBar1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.UltraStatusBar1.Name = "UltraStatusBar1"
        '
        'UltraToolbarsManager1
        '
        Me.UltraToolbarsManager1.DockWithinContainer = Me
        Me.UltraToolbarsManager1.Tools.Add(New Infragistics.Win.UltraWinToolbars.TextBoxTool("Search For"))
        Me.UltraToolbarsManager1.Ribbon.Visible = True
        Dim groupNew = Me.UltraToolbarsManager1.Ribbon.Tabs.Add("Home Tab", "Home").Groups.Add("NewGroup", "New")
        AddRibbonTool(groupNew, "NewContact", "Add a Contact", "Contact")
        AddRibbonTool(groupNew, "NewActivity", "Schedule an Appointment / Activity", "Activity")
        AddRibbonTool(groupNew, "NewSalesOpportunity", "Create a Sales Opportunity", "Sales Opportunity")
        AddRibbonTool(groupNew, "NewQuote", "Create a Quote", "Quote")
        AddRibbonTool(groupNew, "NewSalesOrder", "Create a Sales Order", "Sales Order")
        AddRibbonTool(groupNew, "NewServiceOrder", "Schedule a Service Order", "Service Order")
        AddRibbonTool(groupNew, "NewProjectContract", "Create a Project / Contract", "Project / Contract")
        AddRibbonTool(groupNew, "NewInvoice", "Create an Invoice", "Invoice")
        AddRibbonTool(groupNew, "NewPayment", "Add a Payment", "Payment")
        AddRibbonTool(groupNew, "NewProduct", "Add a Product", "Product")
        AddRibbonTool(groupNew, "NewExpense", "Add an Expense", "Expense")
        Dim groupBoards = Me.UltraToolbarsManager1.Ribbon.Tabs("Home Tab").Groups.Add("BoardsGroup", "Boards")
        AddRibbonTool(groupBoards, "Dashboard", Nothing, "Dashboard")
        AddRibbonTool(groupBoards, "Opportunities", Nothing, "Sales Opportunities")
        AddRibbonTool(groupBoards, "Projects", Nothing, "Projects")
        Dim groupContacts = Me.UltraToolbarsManager1.Ribbon.Tabs.Add("Contacts Tab", "Contacts").Groups.Add("ContactsGroup", "Contacts")
        AddRibbonTool(groupContacts, "ContactsAddNew", "Add a Contact")
        AddRibbonTool(groupContacts, "Add", "Add a Contact", "Add")
        AddRibbonTool(groupContacts, "Relation Type", "RelationType", "Relation Type")
        Dim groupActivities = Me.UltraToolbarsManager1.Ribbon.Tabs.Add("Activities Tab", "Activities & Calendar").Groups.Add("ActivitiesGroup", "Activities")
        AddRibbonTool(groupActivities, "ActivitiesAddNew", "Schedule an Appointment / Activity")
        AddRibbonTool(groupActivities, "CalendarTasks", "Tasks View")
        Dim groupSales = Me.UltraToolbarsManager1.Ribbon.Tabs.Add("Sales & Marketing Tab", "Sales & Marketing").Groups.Add("SalesGroup", "Sales")
        AddRibbonTool(groupSales, "SalesOpportunitiesAddNew", "Create a Sales Opportunity")
        AddRibbonTool(groupSales, "QuotesAddNew", "Create a Quote")
        AddRibbonTool(groupSales, "SalesOrdersAddNew", "Create a Sales Order")
        AddRibbonTool(groupSales, "ServiceOrdersAddNew", "Schedule a Service Order")
        AddRibbonTool(groupSales, "ProjectsContractsAddNew", "Create a Project / Contract")
        Dim groupFENMEDOR = Me.UltraToolbarsManager1.Ribbon.Tabs("Sales & Marketing Tab").Groups.Add("FENMEDOR Products", "FENMEDOR")
        AddRibbonTool(groupFENMEDOR, "FENMEDOR Products", "FENMEDOR Products")
        AddRibbonTool(groupFENMEDOR, "FENMEDOR Master Settings", Nothing, "FENMEDOR Master Settings")
        Dim groupTime = Me.UltraToolbarsManager1.Ribbon.Tabs.Add("Time & Expenses Tab", "Time & Expenses").Groups.Add("TimeGroup", "Time & Expenses")
        AddRibbonTool(groupTime, "Timesheets", "Timesheets...", "Timesheets")
        AddRibbonTool(groupTime, "ExpenseAddNew", "Add an Expense")
        Dim groupTSheets = Me.UltraToolbarsManager1.Ribbon.Tabs("Time & Expenses Tab").Groups.Add("TSheetsIntegrationGroup", "TSheets")
        AddRibbonTool(groupTSheets, "ExporttoTSheets", "ExporttoTSheets", "Export to TSheets")
        AddRibbonTool(groupTSheets, "NotifyStaff", "NotifyStaff", "Notify Staff")
        Dim groupFinances = Me.UltraToolbarsManager1.Ribbon.Tabs.Add("Finances Tab", "Finances").Groups.Add("FinancesGroup", "Finances")
        AddRibbonTool(groupFinances, "FinancesSalesOrdersAddNew", "Create a Sales Order")
        AddRibbonTool(groupFinances, "FinancesInvoicesAddNew", "Create an Invoice")
        AddRibbonTool(groupFinances, "FinancesPaymentsAddNew", "Add a Payment")
        AddRibbonTool(groupFinances, "FinancesProductPricingAddNew", "Add a Product")
        AddRibbonTool(groupFinances, "FinancesExpensesAddNew", "Add an Expense")
        AddRibbonTool(groupFinances, "FinancesExternalQuickBooksSynchronization", "QuickBooks Synchronization...")
        AddRibbonTool(groupFinances, "DORLEDEXReceipting", "DORLEDEXReceipting", "DORLEDEX Receipting")
        AddRibbonTool(groupFinances, "pcgreceipting", "DORLEDEXReceipting", "Receipting")
        Dim groupTools = Me.UltraToolbarsManager1.Ribbon.Tabs.Add("Tools Tab", "Tools").Groups.Add("ToolsGroup", "Tools")
        AddRibbonTool(groupTools, "ToolsSecurityGroups", "Security Maintenance", "Security Groups")
        AddRibbonTool(groupTools, "ToolsExternalQuickBooksSynchronization", "QuickBooks Synchronization...")
        Dim groupSetup = Me.UltraToolbarsManager1.Ribbon.Tabs("Tools Tab").Groups.Add("SetupGroup", "Setup")
        AddRibbonTool(groupSetup, "SetupUserField01", "ContactUser01", "Contact Types")
        AddRibbonTool(groupSetup, "SetupUserField02", "ContactUser02", "Sources")
        AddRibbonTool(groupSetup, "SetupUserField03", "ContactUser03", "User Field 3")
        AddRibbonTool(groupSetup, "SetupUserField04", "ContactUser04", "User Field 4")
        AddRibbonTool(groupSetup, "SetupUserField05", "ContactUser05", "User Field 5")
        Dim groupHelp = Me.UltraToolbarsManager1.Ribbon.Tabs.Add("Help Tab", "Help").Groups.Add("HelpGroup", "Help")
        AddRibbonTool(groupHelp, "Manual", "Results User Manual")
        AddRibbonTool(groupHelp, "OnlineHelp", "Results Online Help")
        AddRibbonTool(groupHelp, "OnlineTraining", "Online Tutorial... (Customer Care)")
        AddRibbonTool(groupHelp, "Upgrade", "Online Updates... (Customer Care)")
        AddRibbonTool(groupHelp, "ContactSupport", "Contact Support")
        AddRibbonTool(groupHelp, "ContactResults", "Contact Results")
        AddRibbonTool(groupHelp, "ProductActivation", "Product Activation...")
        AddRibbonTool(groupHelp, "About", "About Results...")
        Me._MainForm_Toolbars_Dock_Area_Left.Dock = System.Windows.Forms.DockStyle.Left
        Me._MainForm_Toolbars_Dock_Area_Left.ToolbarsManager = Me.UltraToolbarsManager1
        Me._MainForm_Toolbars_Dock_Area_Right.Dock = System.Windows.Forms.DockStyle.Right
        Me._MainForm_Toolbars_Dock_Area_Right.ToolbarsManager = Me.UltraToolbarsManager1
        Me._MainForm_Toolbars_Dock_Area_Top.Dock = System.Windows.Forms.DockStyle.Top
        Me._MainForm_Toolbars_Dock_Area_Top.ToolbarsManager = Me.UltraToolbarsManager1
        Me._MainForm_Toolbars_Dock_Area_Bottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me._MainForm_Toolbars_Dock_Area_Bottom.ToolbarsManager = Me.UltraToolbarsManager1
        '
        'TabbedView
        '
        Me.TabbedView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabbedView.Name = "TabbedView"
        '
        'MainForm
        '
        Me.ClientSize = New System.Drawing.Size(1024, 720)
        Me.Controls.Add(Me.TabbedView)
        Me.Controls.Add(Me._MainForm_Toolbars_Dock_Area_Left)
        Me.Controls.Add(Me._MainForm_Toolbars_Dock_Area_Right)
        Me.Controls.Add(Me._MainForm_Toolbars_Dock_Area_Top)
        Me.Controls.Add(Me._MainForm_Toolbars_Dock_Area_Bottom)
        Me.Controls.Add(Me.UltraStatusBar1)
        Me.IsMdiContainer = True
        Me.Name = "MainForm"
        Me.Text = "Results"
        CType(Me.UltraToolbarsManager1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    ' A ribbon button in the group. A click hands its tag to ProcessMenuOption (the tag is also its caption unless one is given).
    Private Sub AddRibbonTool(group As Infragistics.Win.UltraWinToolbars.RibbonGroup, key As String, tag As String, Optional caption As String = Nothing)
        Dim tool As New Infragistics.Win.UltraWinToolbars.ButtonTool(key)
        tool.SharedProps.Caption = If(caption, tag)
        tool.SharedProps.Tag = tag
        Me.UltraToolbarsManager1.Tools.Add(tool)
        group.Tools.AddTool(key)
    End Sub

End Class
