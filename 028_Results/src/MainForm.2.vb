Imports ResultsFramework.CacheManagers
Imports System.ServiceModel
Imports System.ServiceModel.Description
Imports Results.CrossWebServiceAccessHelper.CrossWebServiceAccessHelper
Imports LorraTia.Results.Framework.Integrations.FENMEDORMaster
Imports Infragistics.Win
Imports Telerik.WinControls.UI
Imports Telerik.WinControls.UI.Docking


Partial Class MainForm
    Inherits System.Windows.Forms.Form

    Private _isLoading As Boolean

#Region " Startup Sequences "
    ' Load the form
    Private Sub MainForm_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' Any failing statement shows a message and then carries on with the next one, so one bad
        ' step never stops the rest of the load. The numbered labels are what Err.Erl reports, so
        ' keep them when moving code.
        On Error GoTo bye

100:
        ' This flag is true only while this handler runs and is cleared at label 20000, which is
        ' still reached after errors because the handler resumes.
        _isLoading = True
        Call UltraToolbarsManager1.AddGlassSupportToTextTool

200:
        ' Application styling is turned off so the Office2013 toolbar style set here takes effect.
        UltraToolbarsManager1.UseAppStyling = False
        UltraToolbarsManager1.Style = Infragistics.Win.UltraWinToolbars.ToolbarStyle.Office2013
        UltraToolbarsManager1.Ribbon.ApplicationMenuButtonImage = Nothing
        UltraToolbarsManager1.Office2007UICompatibility = False


300:
        ' SetWindowDimensions must be before where you pull up new forms
        Call SetWindowDimensions()

310:

320:
        StatusBarMessage = "Loading..."
        QBIMain.MyDoEvents()
        Call DisplayCaption()

330:
        Call DisplayBackground()

350:
        StatusBarMessage = ""

400:
        ' These two commands are taken out of the tool collection for every installation, not just
        ' hidden.
        UltraToolbarsManager1.Tools.Remove(UltraToolbarsManager1.Tools("ToolsSecurityGroups"))
        UltraToolbarsManager1.Tools.Remove(UltraToolbarsManager1.Tools("CalendarTasks"))

500:
        If Program.CheckIfHasLicense("QBI", False) = False Then
510:
            UltraToolbarsManager1.Tools("FinancesExternalQuickBooksSynchronization").SharedProps.Enabled = False
            UltraToolbarsManager1.Tools("ToolsExternalQuickBooksSynchronization").SharedProps.Enabled = False

        End If
        ' The group is set in both branches, so its visibility never depends on the designer
        ' default.
        Dim tsheets As New clsTSheets

        If tsheets.isEnabled = True Then
            UltraToolbarsManager1.Ribbon.Tabs("Time & Expenses Tab").Groups("TSheetsIntegrationGroup").Visible = True
        Else
            UltraToolbarsManager1.Ribbon.Tabs("Time & Expenses Tab").Groups("TSheetsIntegrationGroup").Visible = False
        End If


600:
        ' The user-field setup commands start hidden unless one of these two flags is set. The
        ' blocks at 750, 800, 850 and the FENMEDOR block show some of them again, so they must stay
        ' after this one.
        If Not (Program.isDORLEDEX Or Program.isObraLix) Then
            UltraToolbarsManager1.Tools("SetupUserField01").SharedProps.Visible = False
            UltraToolbarsManager1.Tools("SetupUserField02").SharedProps.Visible = False
            UltraToolbarsManager1.Tools("SetupUserField03").SharedProps.Visible = False
            UltraToolbarsManager1.Tools("SetupUserField04").SharedProps.Visible = False
            UltraToolbarsManager1.Tools("SetupUserField05").SharedProps.Visible = False
        End If

700:
        ' With DORLEDEX set, all five user fields get DORLEDEX captions. Any later block that
        ' renames a field overwrites its caption here.
        If Program.isDORLEDEX Then
            UltraToolbarsManager1.Tools("SetupUserField01").SharedProps.Caption = "Marital Status"
            UltraToolbarsManager1.Tools("SetupUserField02").SharedProps.Caption = "DORLEDEX Districts"
            UltraToolbarsManager1.Tools("SetupUserField03").SharedProps.Caption = "DORLEDEX Regions"
            UltraToolbarsManager1.Tools("SetupUserField04").SharedProps.Caption = "DORLEDEX Missions"
            UltraToolbarsManager1.Tools("SetupUserField05").SharedProps.Caption = "DORLEDEX Credentials"
        Else
720:
            ' These receipting commands are hidden or disabled when DORLEDEX is not set.
            UltraToolbarsManager1.Tools("pcgreceipting").SharedProps.Visible = False
            UltraToolbarsManager1.Tools("DORLEDEXReceipting").SharedProps.Enabled = False
            UltraToolbarsManager1.Tools("DORLEDEXReceipting").SharedProps.ResetCaption()
            UltraToolbarsManager1.Tools("DORLEDEXReceipting").SharedProps.ResetAppearancesLarge()
            UltraToolbarsManager1.Tools("DORLEDEXReceipting").SharedProps.ResetAppearancesSmall()
            UltraToolbarsManager1.Tools("DORLEDEXReceipting").SharedProps.Dispose()
            UltraToolbarsManager1.Tools("Relation Type").SharedProps.Visible = True

        End If

750:
        ' If more than one of these customer options applies, the last block wins. For example,
        ' with both isAGILE and FENMEDOR set, SetupUserField01 shows "FENMEDOR Products".
        If Program.isBriraLin Then
            UltraToolbarsManager1.Tools("SetupUserField01").SharedProps.Visible = True
            UltraToolbarsManager1.Tools("SetupUserField01").SharedProps.Caption = "Recalc Territories Content"
        End If

800:
        If Program.isAGILE Then
            UltraToolbarsManager1.Tools("SetupUserField01").SharedProps.Visible = True
            UltraToolbarsManager1.Tools("SetupUserField01").SharedProps.Caption = "Lease Buyout"
        End If

        QBIMain.MyDoEvents()

850:
        If SpecialCustomerOptions = "BRINOZO" Then
            UltraToolbarsManager1.Tools("SetupUserField01").SharedProps.Visible = True
            UltraToolbarsManager1.Tools("SetupUserField01").SharedProps.Caption = "IP Type"
            UltraToolbarsManager1.Tools("SetupUserField02").SharedProps.Visible = True
            UltraToolbarsManager1.Tools("SetupUserField02").SharedProps.Caption = "IP Status"
        End If

900:
        If Program.CheckIfHasLicense("TIMESHEET", False) = False Then
            UltraToolbarsManager1.Tools("Timesheets").SharedProps.Enabled = False
        End If

        ' Without FENMEDOR, the FENMEDOR ribbon group and its master settings command are hidden. With FENMEDOR,
        ' three user fields are shown and renamed.
        If SpecialCustomerOptions = "FENMEDOR" Then
            UltraToolbarsManager1.Tools("SetupUserField01").SharedProps.Visible = True
            UltraToolbarsManager1.Tools("SetupUserField01").SharedProps.Caption = "FENMEDOR Products"
            UltraToolbarsManager1.Tools("SetupUserField02").SharedProps.Visible = True
            UltraToolbarsManager1.Tools("SetupUserField02").SharedProps.Caption = "FENMEDOR Product Types"
            UltraToolbarsManager1.Tools("SetupUserField03").SharedProps.Visible = True
            UltraToolbarsManager1.Tools("SetupUserField03").SharedProps.Caption = "FENMEDOR Version/Year"
            UltraToolbarsManager1.Tools("FENMEDOR Master Settings").SharedProps.Visible = True

        Else
            UltraToolbarsManager1.Ribbon.Tabs("Sales & Marketing Tab").Groups("FENMEDOR Products").Visible = False
            UltraToolbarsManager1.Tools("FENMEDOR Master Settings").SharedProps.Visible = False


        End If


        ' When the framework is off, these three commands keep whatever visibility they had before
        ' this point.
        If ResultsAPIController.FrameworkEnabled Then
            If ResultsAPIController.KanbanEnabled Then
                UltraToolbarsManager1.Tools("Opportunities").SharedProps.Visible = True
                UltraToolbarsManager1.Tools("Projects").SharedProps.Visible = True
            Else
                UltraToolbarsManager1.Tools("Opportunities").SharedProps.Visible = False
                UltraToolbarsManager1.Tools("Projects").SharedProps.Visible = False
            End If

            If ResultsAPIController.DashboardEnabled Then
                UltraToolbarsManager1.Tools("Dashboard").SharedProps.Visible = True
            Else
                UltraToolbarsManager1.Tools("Dashboard").SharedProps.Visible = False
            End If

        End If

        ' The creation filter is set after all tool changes above.
        UltraToolbarsManager1.CreationFilter = New Results.UltraQATCreationFilter

        ' The form must be an MDI container before the dock is told to pick up MDI children. After
        ' that, each child form opened later becomes a tabbed document.
        Me.IsMdiContainer = True

        Me.TabbedView.AutoDetectMdiChildren = True
        Me.TabbedView.MdiChildrenDockType = DockType.Document
        ' New documents are added at the back of the tab order.
        Me.TabbedView.DocumentManager.DocumentInsertOrder = DockWindowInsertOrder.ToBack

20000:
        ' Cleared last, so any code that checks this flag sees the whole setup sequence as one
        ' step.
        _isLoading = False

        Exit Sub
bye:
        ' Err.Erl is the last numbered label reached before the error. For example, a failure on
        ' the TSheets group reports 500, or 510 when the QBI license is missing.
        MsgBox("error in mainform load: " & Err.Erl & " " & Err.Description & ControlChars.NewLine & Err.Source)
        Resume Next

    End Sub

#End Region

    ''' <summary>
    ''' This only disables commands and never enables them again. It has no error handler, so an
    ''' error stops it partway and passes up to the caller.
    ''' </summary>
    Protected Sub CustomizeLayout()
        ' This is used to customize the layout of the application
        ' such as menu items that you do not want available and toolboxes
        ' that you want hidden

        If isTALTATRA Then
            'Toolbars Manager
            ' Menus
            UltraToolbarsManager1.Tools("Manual").SharedProps.Enabled = False
            ' For TALTATRA, all help, support, upgrade, activation and about commands are
            ' disabled.
            UltraToolbarsManager1.Tools("OnlineHelp").SharedProps.Enabled = False
            UltraToolbarsManager1.Tools("OnlineTraining").SharedProps.Enabled = False
            UltraToolbarsManager1.Tools("Upgrade").SharedProps.Enabled = False
            UltraToolbarsManager1.Tools("ContactSupport").SharedProps.Enabled = False
            UltraToolbarsManager1.Tools("ContactResults").SharedProps.Enabled = False
            UltraToolbarsManager1.Tools("ProductActivation").SharedProps.Enabled = False
            UltraToolbarsManager1.Tools("About").SharedProps.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Each rights check sets its commands in both branches, so running this again after rights
    ''' change leaves every command in a matching state. There is no error handler, so an error here
    ''' leaves the later groups untouched.
    ''' </summary>
    Protected Sub ApplySecurities()
        ' This is needed to apply the database level permissions like Toolbars.Tools("CalendarTaks").SharedProps.Visible = False
        ' when the user doesn't even have basic view permissions of the window and Visible = True if they do have
        ' basic view permissions of the window

        ' Tags are to list the base access right for a command button based on the TAG value. These commandbuttons apply
        ' specified access right to toolbar, menu (main only) and docking windows (if same as toolobar name).
        ' Commandbuttons can be disabled by not having rights or not tagged for access rights checking, otherwise
        ' there is no need to disable the command button here.
        If Program.AccessRights("Contacts", "D", True, False) Then
            ' A true result from AccessRights disables the add-new commands, and a false result
            ' enables them.
            UltraToolbarsManager1.Tools("NewContact").SharedProps.Enabled = False
            UltraToolbarsManager1.Tools("ContactsAddNew").SharedProps.Enabled = False
            UltraToolbarsManager1.Tools("Add").SharedProps.Enabled = False
        Else
            'Toolbars Manager
            UltraToolbarsManager1.Tools("NewContact").SharedProps.Enabled = True
            UltraToolbarsManager1.Tools("ContactsAddNew").SharedProps.Enabled = True
            UltraToolbarsManager1.Tools("Add").SharedProps.Enabled = True
        End If

        If Program.AccessRights("Activities", "D", True, False) Then
            'Toolbars Manager
            UltraToolbarsManager1.Tools("NewActivity").SharedProps.Enabled = False
            UltraToolbarsManager1.Tools("ActivitiesAddNew").SharedProps.Enabled = False
        Else
            'Toolbars Manager
            UltraToolbarsManager1.Tools("NewActivity").SharedProps.Enabled = True
            UltraToolbarsManager1.Tools("ActivitiesAddNew").SharedProps.Enabled = True
        End If


        If Program.AccessRights("Sales Opportunities", "D", True, False) Then
            'Toolbars Manager
            UltraToolbarsManager1.Tools("NewSalesOpportunity").SharedProps.Enabled = False
            UltraToolbarsManager1.Tools("SalesOpportunitiesAddNew").SharedProps.Enabled = False

        Else
            'Toolbars Manager
            UltraToolbarsManager1.Tools("NewSalesOpportunity").SharedProps.Enabled = True
            UltraToolbarsManager1.Tools("SalesOpportunitiesAddNew").SharedProps.Enabled = True
        End If

        If Program.AccessRights("Quotes", "D", True, False) Then
            'Toolbars Manager
            UltraToolbarsManager1.Tools("NewQuote").SharedProps.Enabled = False
            UltraToolbarsManager1.Tools("QuotesAddNew").SharedProps.Enabled = False
        Else
            UltraToolbarsManager1.Tools("NewQuote").SharedProps.Enabled = True
            UltraToolbarsManager1.Tools("QuotesAddNew").SharedProps.Enabled = True
        End If

        ' Because "And" does not short-circuit, AccessRights is still called for LANLERA. For
        ' LANLERA, these commands always end up enabled whatever the rights say.
        If Program.AccessRights("Sales Orders", "D", True, False) And Not Program.isLANLERA Then
            'Toolbars Manager
            UltraToolbarsManager1.Tools("NewSalesOrder").SharedProps.Enabled = False
            UltraToolbarsManager1.Tools("SalesOrdersAddNew").SharedProps.Enabled = False
            UltraToolbarsManager1.Tools("FinancesSalesOrdersAddNew").SharedProps.Enabled = False

        Else
            'Toolbars Manager
            UltraToolbarsManager1.Tools("NewSalesOrder").SharedProps.Enabled = True
            UltraToolbarsManager1.Tools("SalesOrdersAddNew").SharedProps.Enabled = True
            UltraToolbarsManager1.Tools("FinancesSalesOrdersAddNew").SharedProps.Enabled = True
        End If

        If Program.AccessRights("Service Orders", "D", True, False) Then
            'Toolbars Manager
            UltraToolbarsManager1.Tools("NewServiceOrder").SharedProps.Enabled = False
            UltraToolbarsManager1.Tools("ServiceOrdersAddNew").SharedProps.Enabled = False
        Else
            UltraToolbarsManager1.Tools("NewServiceOrder").SharedProps.Enabled = True
            UltraToolbarsManager1.Tools("ServiceOrdersAddNew").SharedProps.Enabled = True
        End If

        If Program.AccessRights("Projects", "D", True, False) Then
            'Toolbars Manager
            UltraToolbarsManager1.Tools("NewProjectContract").SharedProps.Enabled = False
            UltraToolbarsManager1.Tools("ProjectsContractsAddNew").SharedProps.Enabled = False
        Else
            UltraToolbarsManager1.Tools("NewProjectContract").SharedProps.Enabled = True
            UltraToolbarsManager1.Tools("ProjectsContractsAddNew").SharedProps.Enabled = True
        End If

        ' Same LANLERA rule as Sales Orders: invoices stay enabled for LANLERA.
        If Program.AccessRights("Invoices", "D", True, False) And Not Program.isLANLERA Then
            'Toolbars Manager
            UltraToolbarsManager1.Tools("NewInvoice").SharedProps.Enabled = False
            UltraToolbarsManager1.Tools("FinancesInvoicesAddNew").SharedProps.Enabled = False
        Else
            'Toolbars Manager
            UltraToolbarsManager1.Tools("NewInvoice").SharedProps.Enabled = True
            UltraToolbarsManager1.Tools("FinancesInvoicesAddNew").SharedProps.Enabled = True
        End If

        ' Same LANLERA rule as Sales Orders: payments stay enabled for LANLERA.
        If Program.AccessRights("Payments", "D", True, False) And Not Program.isLANLERA Then
            'Toolbars Manager
            UltraToolbarsManager1.Tools("NewPayment").SharedProps.Enabled = False
            UltraToolbarsManager1.Tools("FinancesPaymentsAddNew").SharedProps.Enabled = False
        Else
            'Toolbars Manager
            UltraToolbarsManager1.Tools("NewPayment").SharedProps.Enabled = True
            UltraToolbarsManager1.Tools("FinancesPaymentsAddNew").SharedProps.Enabled = True
        End If

        If Program.AccessRights("Products", "D", True, False) Then
            'Toolbars Manager
            UltraToolbarsManager1.Tools("NewProduct").SharedProps.Enabled = False
            UltraToolbarsManager1.Tools("FinancesProductPricingAddNew").SharedProps.Enabled = False
        Else
            'Toolbar Manager
            UltraToolbarsManager1.Tools("NewProduct").SharedProps.Enabled = True
            UltraToolbarsManager1.Tools("FinancesProductPricingAddNew").SharedProps.Enabled = True
        End If

        ' Expenses covers three add-new commands, including the one on the Finances ribbon.
        If Program.AccessRights("Expenses", "D", True, False) Then
            'Toolbars Manager
            UltraToolbarsManager1.Tools("NewExpense").SharedProps.Enabled = False
            UltraToolbarsManager1.Tools("ExpenseAddNew").SharedProps.Enabled = False
            UltraToolbarsManager1.Tools("FinancesExpensesAddNew").SharedProps.Enabled = False
        Else
            UltraToolbarsManager1.Tools("NewExpense").SharedProps.Enabled = True
            UltraToolbarsManager1.Tools("ExpenseAddNew").SharedProps.Enabled = True
            UltraToolbarsManager1.Tools("FinancesExpensesAddNew").SharedProps.Enabled = True
        End If

    End Sub


End Class
