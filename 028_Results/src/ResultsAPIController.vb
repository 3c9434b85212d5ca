' Maps legacy integer screen numbers and screen names to HTML interfaces of an embedded Results
' framework, and sends each request to open a screen either to a FrameworkDisplay or to the legacy
' OpenDataEntryForm. ResultsAPIController fills the shared dictionaries held by
' ResultsFrameworkInterfaceControl: DisableDataScreens resets them to the base lists, and
' EnableDataScreens resets them and then registers framework interfaces and their primary id
' fields. InitializeAPI must run before LoginAPI. It creates the wait handle that LoginAPI reads
' and starts a background thread that configures Program.api and then signals that handle. Any
' startup failure ends in InformAndDisable, which turns FrameworkEnabled off so that
' frameworkHasInterface reports no interfaces and every screen falls back to legacy forms.
Imports Legacy.CommonDBLayer
Imports LorraTia.Results
Imports Newtonsoft.Json

Public Class ResultsAPIController
    ''' <summary>
    ''' Manual-reset handle that InitializeAPI creates unsignalled and APIInitialization sets only
    ''' after Program.api is constructed. It stays Nothing until InitializeAPI runs, and LoginAPI
    ''' reads it.
    ''' </summary>
    Public Shared _apiInitialized As System.Threading.EventWaitHandle
    ''' <summary>
    ''' Checked first by frameworkHasInterface. While False, every screen number is treated as
    ''' having no framework interface, whatever _frameworkInterfaces holds.
    ''' </summary>
    Public Shared FrameworkEnabled As Boolean = True

    Public Shared KanbanEnabled As Boolean = True
    Public Shared DashboardEnabled As Boolean = True
    ''' <summary>
    ''' When False, InitializeAPI leaves the routing dictionaries as they are, which is empty unless
    ''' something else has called EnableDataScreens or DisableDataScreens.
    ''' </summary>
    Public Shared DataScreensEnabled As Boolean = False
    Public Shared settingsForm As FENMEDORSettingsForm
    Public Shared resolutionForm As FENMEDOROrphanResolutionForm
    ''' <summary>
    ''' Written only by the synchronization started and finished handlers, which LoginAPI subscribes
    ''' in FENMEDOR mode.
    ''' </summary>
    Public Shared fenmedorSyncInProgress As Boolean = False

    ''' <summary>
    ''' Only screen 206 gets a data-center title. If the framework is disabled, opening 207 falls
    ''' back to OpenDataEntryForm with an empty title. Dictionary.Add throws on duplicate keys, so
    ''' this relies on DisableDataScreens having reset the maps first.
    ''' </summary>
    Private Shared Sub EnableFENMEDORScreens()
        ResultsFrameworkInterfaceControl._screenNames.Add("fenmedor_productsordered", 206)
        ResultsFrameworkInterfaceControl._screenNames.Add("fenmedor_productsordereddetail", 207)
        ResultsFrameworkInterfaceControl._screenDataCenters.Add(206, "FENMEDOR Products Ordered")
        ResultsFrameworkInterfaceControl._frameworkInterfaces.Add(206, "fenmedor")
        ResultsFrameworkInterfaceControl._frameworkInterfaces.Add(207, "fenmedor-detail")
    End Sub

    ''' <summary>
    ''' Several screen numbers share one interface. The interface name changes with mode, so
    ''' _primaryFields is keyed to match, and getIDFromSW looks for "contactid" in either mode.
    ''' </summary>
    Private Shared Sub EnableContactsScreens()
        If Not Program.isIntuitFENMEDOR Then
            ResultsFrameworkInterfaceControl._frameworkInterfaces.Add(1027, "contact")
            ResultsFrameworkInterfaceControl._frameworkInterfaces.Add(Program.G_con_intTableContacts, "contact")
            ResultsFrameworkInterfaceControl._frameworkInterfaces.Add(127, "contact")
            ResultsFrameworkInterfaceControl._frameworkInterfaces.Add(130, "contact")
            ResultsFrameworkInterfaceControl._primaryFields.Add("contact", "contactid")
        Else
            ' Under FENMEDOR, contacts use screen 202, the same number DisableDataScreens registers
            ' for the "contacts" name.
            ResultsFrameworkInterfaceControl._frameworkInterfaces.Add(202, "contact-fenmedor")
            ResultsFrameworkInterfaceControl._frameworkInterfaces.Add(1027, "contact-fenmedor")
            ResultsFrameworkInterfaceControl._frameworkInterfaces.Add(127, "contact-fenmedor")
            ResultsFrameworkInterfaceControl._frameworkInterfaces.Add(130, "contact-fenmedor")
            ResultsFrameworkInterfaceControl._primaryFields.Add("contact-fenmedor", "contactid")
        End If
    End Sub

    ''' <summary>
    ''' Service orders use "activityid" as their primary field, the same as activities. For a
    ''' service-order screen, getIDFromSW therefore returns the activity id field.
    ''' </summary>
    Private Shared Sub EnableActivitiesScreens()
        ResultsFrameworkInterfaceControl._frameworkInterfaces.Add(Program.G_con_intTableActivities, "activity")
        ResultsFrameworkInterfaceControl._frameworkInterfaces.Add(131, "activity")
        ResultsFrameworkInterfaceControl._frameworkInterfaces.Add(1030, "activity")
        ResultsFrameworkInterfaceControl._frameworkInterfaces.Add(Program.G_con_intTableActivityServices, "service-order")
        ResultsFrameworkInterfaceControl._primaryFields.Add("activity", "activityid")
        ResultsFrameworkInterfaceControl._primaryFields.Add("service-order", "activityid")
    End Sub

    ''' <summary>
    ''' Registration order: reset, then FENMEDOR screens if in that mode, then contacts, then
    ''' activities, then the remaining interfaces. Each interface name gets its matching id field in
    ''' _primaryFields so getIDFromSW can resolve it.
    ''' </summary>
    Public Shared Sub EnableDataScreens()
        ' Both maps are rebuilt first, so calling this again does not hit duplicate-key errors
        ' from Dictionary.Add. The rebuild also restores the base screen list before any FENMEDOR
        ' or interface entries are added.
        DisableDataScreens()
        If Program.isIntuitFENMEDOR Then
            EnableFENMEDORScreens()
        End If
        EnableContactsScreens()
        EnableActivitiesScreens()
        With ResultsFrameworkInterfaceControl._screenNames
        End With
        With ResultsFrameworkInterfaceControl._frameworkInterfaces
            .Add(Program.G_con_intTableContactAssociates, "associate")
            ResultsFrameworkInterfaceControl._primaryFields.Add("associate", "associateid")

            .Add(44, "product")
            ResultsFrameworkInterfaceControl._primaryFields.Add("product", "productcode")
            .Add(Program.G_con_intTableProjects, "project")
            ResultsFrameworkInterfaceControl._primaryFields.Add("project", "code")
            .Add(89, "sales-opp")
            ResultsFrameworkInterfaceControl._primaryFields.Add("sales-opp", "code")
            .Add(Program.G_con_intTableQuotes, "quote")
            ResultsFrameworkInterfaceControl._primaryFields.Add("quote", "quoteid")
            ' Payments get a framework interface only when UseOldPaymentScreen is not "Y".
            ' Otherwise frameworkHasInterface returns False for the payments number, and
            ' openScreen opens the legacy form titled "Payments".
            If Program.Sys.Configuration.UseOldPaymentScreen <> "Y" Then
                .Add(Program.G_con_intTablePayments, "payment")
                ResultsFrameworkInterfaceControl._primaryFields.Add("payment", "paymentid")
            End If
            .Add(42, "expense")
            ResultsFrameworkInterfaceControl._primaryFields.Add("expense", "expenseid")
            .Add(Program.G_con_intTableDocuments, "document")
            ResultsFrameworkInterfaceControl._primaryFields.Add("document", "documentid")
            .Add(124, "sales-order")
            ResultsFrameworkInterfaceControl._primaryFields.Add("sales-order", "salesorderid")
            .Add(126, "purchase-order")
            ResultsFrameworkInterfaceControl._primaryFields.Add("purchase-order", "purchaseorderid")
            .Add(43, "invoice")
            ResultsFrameworkInterfaceControl._primaryFields.Add("invoice", "invoiceid")

        End With

        ' _mainForm can be Nothing when this runs during startup, and then no ribbon item is
        ' touched. DisableDataScreens makes these buttons and groups visible again.
        If Program._mainForm IsNot Nothing Then
            If Program.Sys.Configuration.PreviewNewScreens = "Y" Then
                For Each tb As Infragistics.Win.UltraWinToolbars.ToolBase In Program._mainForm.legacyRibbonButtons
                    tb.SharedProps.Visible = False
                Next

                For Each rg As Infragistics.Win.UltraWinToolbars.RibbonGroup In Program._mainForm.legacyRibbonGroups
                    rg.Visible = False
                Next
            End If
        End If
    End Sub


    ''' <summary>
    ''' Replaces the name and data-center maps with fresh base lists, then empties the interface and
    ''' primary-field maps. Afterwards frameworkHasInterface is False for every number, so
    ''' openScreen sends everything to OpenDataEntryForm.
    ''' </summary>
    Public Shared Sub DisableDataScreens()
        ' Example: "orders" resolves to 43, which EnableDataScreens registers as "invoice", so
        ' openScreenByName("orders", ...) opens "invoice.html" when the framework is on.
        ResultsFrameworkInterfaceControl._screenNames =
            New Dictionary(Of String, Integer) From {
                    {"activities", Program.G_con_intTableActivities},
                    {"documents", Program.G_con_intTableDocuments},
                    {"activites", Program.G_con_intTableActivities},
                    {"services", Program.G_con_intTableActivityServices},
                    {"salesopportunities", 89},
                    {"quotes", Program.G_con_intTableQuotes},
                    {"quotesdetail", 97},
                    {"projects", Program.G_con_intTableProjects},
                    {"projectresources", 101},
                    {"contactcategories", 26},
                    {"contactrelations", 137},
                    {"contactassociates", Program.G_con_intTableContactAssociates},
                    {"salesorders", 124},
                    {"salesordersdetail", 123},
                    {"orders", 43},
                    {"ordersdetail", 45},
                    {"purchaseorders", 126},
                    {"purchaseordersdetail", 125},
                    {"payments", Program.G_con_intTablePayments},
                    {"products", 44},
                    {"activitiesproducts", 74},
                    {"expenses", 42}
            }

        ' Titles used only by the legacy branch of openScreen. Numbers missing here, such as 97,
        ' 123 or 125, open with an empty title. Screens 43 and 45 share "Invoices", and 44 and 74
        ' share "Products".
        ResultsFrameworkInterfaceControl._screenDataCenters =
            New Dictionary(Of Integer, String) From {
                    {Program.G_con_intTableActivities, "Activities"},
                    {Program.G_con_intTableDocuments, "Documents"},
                    {Program.G_con_intTableActivityServices, "Service Orders"},
                    {89, "Sales Opportunities"},
                    {Program.G_con_intTableQuotes, "Quotes"},
                    {Program.G_con_intTableProjects, "Projects"},
                    {26, "Groups"},
                    {Program.G_con_intTableContactAssociates, "Associates"},
                    {124, "Sales Orders"},
                    {43, "Invoices"},
                    {45, "Invoices"},
                    {Program.G_con_intTablePayments, "Payments"},
                    {44, "Products"},
                    {42, "Expenses"},
                    {101, "Project Resources"},
                    {137, "Contact Relations"},
                    {74, "Products"},
                    {126, "Purchase Orders"}
            }

        ' The contacts screen number depends on FENMEDOR mode and must match the interface
        ' registered in EnableContactsScreens.
        If Not Program.isIntuitFENMEDOR Then
            ResultsFrameworkInterfaceControl._screenNames.Add("contacts", Program.G_con_intTableContacts)
            ResultsFrameworkInterfaceControl._screenDataCenters.Add(Program.G_con_intTableContacts, "Contacts")
        Else
            ResultsFrameworkInterfaceControl._screenNames.Add("contacts", 202)
            ResultsFrameworkInterfaceControl._screenDataCenters.Add(202, "Contacts")
        End If

        ' Keys are removed one at a time from the front until none remain. This empties the
        ' existing dictionary object instead of replacing it, so any other reference to it sees
        ' the empty map.
        With ResultsFrameworkInterfaceControl._frameworkInterfaces
            While _
                .Keys.Count > 0
                .Remove(.Keys.ElementAt(0))
            End While
        End With

        With ResultsFrameworkInterfaceControl._primaryFields
            While _
                .Keys.Count > 0
                .Remove(.Keys.ElementAt(0))
            End While
        End With

        ' Reverses the hiding that EnableDataScreens does when PreviewNewScreens is "Y".
        If Program._mainForm IsNot Nothing Then
            For Each tb As Infragistics.Win.UltraWinToolbars.ToolBase In Program._mainForm.legacyRibbonButtons
                tb.SharedProps.Visible = True
            Next

            For Each rg As Infragistics.Win.UltraWinToolbars.RibbonGroup In Program._mainForm.legacyRibbonGroups
                rg.Visible = True
            Next
        End If
    End Sub

    ''' <summary>
    ''' The screen maps are built on the calling thread before the API thread starts. The handle
    ''' exists before the thread starts, so the thread can always call Set on it and LoginAPI can
    ''' wait on it.
    ''' </summary>
    Public Shared Sub InitializeAPI()
        If DataScreensEnabled Then
            EnableDataScreens()
        End If
        _apiInitialized = New System.Threading.EventWaitHandle(False, System.Threading.EventResetMode.ManualReset)
        Dim t As New System.Threading.Thread(AddressOf APIInitialization)
        ' As a background thread, it does not keep the process alive at exit.
        t.IsBackground = True
        t.Start()
    End Sub

    ''' <summary>
    ''' Runs on the background thread. An exception anywhere, including in the EmbeddedAPI
    ''' constructor, goes to InformAndDisable and the handle is never set, so a later LoginAPI
    ''' returns False.
    ''' </summary>
    Private Shared Sub APIInitialization()
        Try
            ' Each assembly is found by creating one instance of a type it contains. Index 0 holds
            ' the business logic and index 1 the FENMEDOR integration.
            Dim assemblies As System.Reflection.Assembly() = {
                    Reflection.Assembly.GetAssembly((New BusinessLogic.ActivitiesLogic()).GetType()),
                    Reflection.Assembly.GetAssembly((New LorraTia.Results.Framework.Integrations.FENMEDORMaster.FENMEDORGlobalConfiguration()).GetType())
            }

            Dim api = New LorraTia.Results.Framework.APIConfiguration()

            api.Path = Program.Sys.Configuration.DataDirectory
            api.SqlSettings = New LorraTia.Results.Framework.SQLSettings()
            ' Only the exact text "Y" enables Windows authentication. Any other value, empty
            ' included, leaves it off.
            api.SqlSettings.WindowsAuthentication = (Program.Sys.Configuration.WindowsAuth = "Y")

            ' Each of the four connection values is passed through xx_uncrypt only when
            ' EncryptConnectionInfo is exactly "Y". Otherwise the stored text is used unchanged.
            api.SqlSettings.Server = If(
                Program.Sys.Configuration.EncryptConnectionInfo = "Y",
                xx_uncrypt(Program.Sys.Configuration.SqlServer),
                Program.Sys.Configuration.SqlServer
            )

            api.SqlSettings.Database = If(
                Program.Sys.Configuration.EncryptConnectionInfo = "Y",
                xx_uncrypt(Program.Sys.Configuration.SqlDatabase),
                Program.Sys.Configuration.SqlDatabase
            )

            api.SqlSettings.Username = If(
                Program.Sys.Configuration.EncryptConnectionInfo = "Y",
                xx_uncrypt(Program.Sys.Configuration.SqlUsername),
                Program.Sys.Configuration.SqlUsername
            )

            api.SqlSettings.Password = If(
                Program.Sys.Configuration.EncryptConnectionInfo = "Y",
                xx_uncrypt(Program.Sys.Configuration.SqlPassword),
                Program.Sys.Configuration.SqlPassword
            )

            api.AuthenticationModel = New BusinessLogic.ResultsDesktopAuthProvider()
            api.EnableLiveUpdate = False
            api.NotificationWindow = Program.MainForm

            ' The FENMEDOR integration assembly is passed to the engine only in FENMEDOR mode.
            If Program.isIntuitFENMEDOR Then
                api.LogicAssemblies = assemblies
            Else
                api.LogicAssemblies = {assemblies(0)}
            End If

            Program.api = New LorraTia.Results.Framework.EmbeddedAPI(api)
            ' Signalled only after Program.api is assigned, so a signalled handle means LoginAPI
            ' can use the API.
            _apiInitialized.Set()
        Catch Exc As Exception
            InformAndDisable()
        End Try
    End Sub

    ''' <summary>
    ''' Returns True only when the API is ready and the embedded login raises no exception. On an
    ''' API timeout it also disables the framework.
    ''' </summary>
    Public Shared Function LoginAPI(username As String, password As String) As Boolean
        ' Waits up to one second, then the zero-timeout check alone decides. Example: if
        ' background setup takes 1.5 seconds, this call returns False and InformAndDisable
        ' switches the framework off, even though Program.api may be created later.
        _apiInitialized.WaitOne(1000)
        If Not _apiInitialized.WaitOne(0) Then
            InformAndDisable()
            Return False
        End If
        Try
            ' Login parameters come from the INI dictionary. "LoginDisabled" = "Y" is added when
            ' Program.DisableLogin is set.
            Dim parameters = Program.GetINIDictionaryObj()
            If Program.DisableLogin Then
                parameters.Add("LoginDisabled", "Y")
            End If
            ' Any exception from the embedded login is reported as wrong credentials. The
            ' method then returns False and skips the FENMEDOR subscriptions below.
            Program.api.EmbeddedLogin(username, password, parameters)
        Catch e As Exception
            MessageBox.Show("The username or password that you entered is incorrect.", "Login Failed",
                MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return False
        End Try
        ' FENMEDOR event handlers are attached only after a successful login.
        If (Program.isIntuitFENMEDOR) Then
            ' All four handlers are registered under the "FENMEDORMaster" integration name before
            ' any event is raised to it. The event names must match exactly what that integration
            ' raises.
            LorraTia.Results.Framework.IntegrationMeta.subscribeToEvent("OrphanNotificationClicked", "FENMEDORMaster",
                AddressOf IntegrationNotificationClicked)
            LorraTia.Results.Framework.IntegrationMeta.subscribeToEvent("FailureNotificationClicked", "FENMEDORMaster",
                AddressOf IntegrationFailureNotificationClicked)
            LorraTia.Results.Framework.IntegrationMeta.subscribeToEvent("SynchronizationStarted", "FENMEDORMaster",
                AddressOf FENMEDORSynchronizationStarted)
            LorraTia.Results.Framework.IntegrationMeta.subscribeToEvent("SynchronizationFinished", "FENMEDORMaster",
                AddressOf FENMEDORSynchronizationEnded)

            ' With the demo database, "debug_mode" is raised before "login", so the integration
            ' receives it first.
            If Program.UseFENMEDORDemoDB Then
                LorraTia.Results.Framework.IntegrationMeta.raiseCustomEvent("debug_mode", "FENMEDORMaster", Nothing)
            End If

            LorraTia.Results.Framework.IntegrationMeta.raiseCustomEvent("login", "FENMEDORMaster", Nothing)
        End If
        Return True
    End Function

    Public Shared Sub FENMEDORSynchronizationStarted(arg As Object)
        ' Raised through the event subscribed in LoginAPI. fenmedorSyncInProgress stays True until
        ' the matching finished event arrives.
        fenmedorSyncInProgress = True
    End Sub

    Public Shared Sub FENMEDORSynchronizationEnded(arg As Object)
        ' Cleared by the finished event. No other code in this class resets the flag.
        fenmedorSyncInProgress = False
    End Sub

    Public Shared Sub IntegrationNotificationClicked(arg As Object)
        ' BeginInvoke queues the dialog on the main form's thread and returns at once, so the
        ' event raiser does not wait while the dialog is open. The Using block disposes the form
        ' when the dialog closes.
        Program.MainForm.BeginInvoke(Sub()
                                         Using resolutionForm = New FENMEDOROrphanResolutionForm()
                                             resolutionForm.ShowDialog(Program.MainForm)
                                         End Using
                                     End Sub)
    End Sub

    Public Shared Sub IntegrationFailureNotificationClicked(arg As Object)
        ' Same pattern as the orphan handler, but opens the settings form when a failure
        ' notification is clicked.
        Program.MainForm.BeginInvoke(Sub()
                                         Using settingsForm = New FENMEDORSettingsForm()
                                             settingsForm.ShowDialog(Program.MainForm)
                                         End Using
                                     End Sub)
    End Sub

    ''' <summary>
    ''' With FrameworkEnabled False, frameworkHasInterface always returns False. Every screen
    ''' then goes to the legacy forms, and FENMEDOR handling is switched off too.
    ''' </summary>
    Public Shared Sub InformAndDisable()
        FrameworkEnabled = False
        ' Clearing this also changes later calls to EnableDataScreens and DisableDataScreens.
        ' Contacts then use G_con_intTableContacts instead of 202, and FENMEDOR screens 206 and
        ' 207 are not registered.
        Program.isIntuitFENMEDOR = False
        MessageBox.Show("A non-critical error has occured during startup. Certain features will be unavailable.",
                        "Startup Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
    End Sub
End Class


''' <summary>
''' Holds the shared routing tables, which ResultsAPIController fills, and the methods that open a
''' screen from a number or name.
''' </summary>
Public Class ResultsFrameworkInterfaceControl
    ''' <summary>
    ''' Screen number to interface base name. The open methods append ".html" to form the path
    ''' passed to FrameworkDisplay.
    ''' </summary>
    Public Shared _frameworkInterfaces As New Dictionary(Of Integer, String)()

    ''' <summary>
    ''' Maps display titles, several of which match titles in _screenDataCenters such as "Invoices",
    ''' to hyphenated plural names.
    ''' </summary>
    Public Shared _frameworkDMCs As New Dictionary(Of String, String)() From {
        {"Contacts", "contacts"},
        {"Associates", "associates"},
        {"Activities", "activities"},
        {"Service Orders", "service-orders"},
        {"Projects", "projects"},
        {"Sales Opportunities", "sales-opps"},
        {
            "Quotes", "quotes"
        },
        {
            "Sales Orders",
            "sales-orders"
        },
        {
            "Invoices",
            "invoices"
        },
        {"InvoiceLineItems", "invoice-details"},
        {"Purchase Orders", "purchase-orders"},
        {"Products", "products"},
        {"Documents", "documents"},
        {
            "Payments",
            "payments"
        },
        {
            "Expenses",
            "expenses"
        }
            }
    ''' <summary>
    ''' Maps lookup list titles to hyphenated names.
    ''' </summary>
    Public Shared _frameworkLookups As New Dictionary(Of String, String) From {
        {"Contact Types", "contact-types"},
        {"Associate Types", "associate-types"},
        {"Sources", "contact-sources"},
        {"Territories", "territories"},
        {"Groups", "contact-groups"},
        {"States", "states"},
        {"Countries", "countries"},
        {"Mailing Codes", "mailing-codes"},
        {"Relation Type", "contact-relation-types"},
        {"Activity Types", "activity-types"},
        {"Activity Status", "activity-statuses"},
        {"Opportunity Types", "opportunity-types"},
        {"Opportunity Status", "opportunity-statuses"},
        {"Opportunity Stages", "opportunity-stages"},
        {"Quote Status", "quote-statuses"},
        {"Document Types", "document-types"},
        {"Project Types", "project-types"},
        {"Project Status", "project-statuses"},
        {"Project Stages", "project-stages"},
        {"Invoice Terms", "invoice-terms"},
        {"Payment Types", "payment-types"},
        {"Class Codes", "class-codes"},
        {"VAT Codes", "vat-codes"},
        {"Product Lines", "product-lines"},
        {"Product Locations", "product-locations"},
        {"Expense Categories", "expense-categories"},
        {"Expense Types", "expense-types"},
        {"Wage Type", "wage-types"},
        {"Users", "users"}
    }
    ''' <summary>
    ''' Screen name to screen number. It stays empty until DisableDataScreens fills it, so
    ''' openScreenByName throws for every name before then.
    ''' </summary>
    Public Shared _screenNames As _
        New Dictionary(Of String, Integer)()

    ''' <summary>
    ''' Interface name to its id field name, stored in lowercase because getIDFromSW compares it
    ''' with lowercased field names.
    ''' </summary>
    Public Shared _primaryFields As _
        New Dictionary(Of String, String)()

    ''' <summary>
    ''' Screen number to the title passed to OpenDataEntryForm in the legacy branch of openScreen.
    ''' </summary>
    Public Shared _screenDataCenters As _
        New Dictionary(Of Integer, String)()

    Public Shared Function frameworkHasInterface(ByVal screenNumber As Integer) As Boolean
        If Not ResultsAPIController.FrameworkEnabled Then
            Return False
        End If
        Return _frameworkInterfaces.ContainsKey(screenNumber)
    End Function

    ''' <summary>
    ''' Does not check frameworkHasInterface. Callers must pass a number that has an interface,
    ''' because the indexer throws KeyNotFoundException otherwise. The call blocks until the dialog
    ''' closes, and then the display is disposed.
    ''' </summary>
    Public Shared Sub openScreenBlocking(ByVal parent As Form, ByVal screenNumber As Integer, ByVal recordID As Object, Optional ByVal createMode As Boolean = False)
        Dim interfacePath As String = _frameworkInterfaces(screenNumber) & ".html"
        Dim display = New FrameworkDisplay("", interfacePath, recordID, createMode, False, Nothing)

        ' A display that is already disposed after construction is neither shown nor disposed
        ' again.
        If display.IsDisposed Then
            Return
        End If

        display.ShowDialog(parent)
        display.Dispose()
    End Sub

    ''' <summary>
    ''' Opens a modal dialog when QuickAdd or asModal is set, and returns that display after the
    ''' dialog closes. Otherwise it queues a modeless display on the main form and returns Nothing,
    ''' because the display is created later.
    ''' </summary>
    Public Shared Function openScreen(ByVal parent As Form, ByVal interfacePath As String, _
                ByVal recordID As Object,
                Optional ByVal createMode As Boolean = False,
                Optional ByVal data As Object = Nothing,
                Optional ByVal asModal As Boolean = False) As FrameworkDisplay

        Dim display As FrameworkDisplay = Nothing
        Dim success As Boolean = False

        If Program.QuickAdd OrElse asModal Then
            Try
                Dim _display = New FrameworkDisplay("", interfacePath, recordID, createMode, False, data)

                If Not _display.IsDisposed Then
                    _display.ShowDialog(parent)
                End If

                ' success becomes True even when the display was already disposed. Only an
                ' exception leads to the modeless retry below.
                success = True
                display = _display
            Catch exc As Exception
            End Try
        End If

        ' Example: if the FrameworkDisplay constructor throws in the modal branch, the exception
        ' is swallowed and the same constructor is tried again modeless. The method then returns
        ' Nothing.
        If Not success Then
            Program._mainForm.BeginInvoke(Sub()
                                              Dim _display = New FrameworkDisplay("", interfacePath, recordID, createMode, False, data)

                                              If Not _display.IsDisposed Then
                                                  ' Making the parent the owner keeps the modeless
                                                  ' display above it. Activate and BringToFront give
                                                  ' it focus once shown.
                                                  _display.Owner = parent
                                                  _display.Show()
                                                  _display.Activate()
                                                  _display.BringToFront()
                                              End If
                                          End Sub)
        End If

        Return display
    End Function

    ''' <summary>
    ''' Example: with the framework on, screen 44 opens "product.html", and _fields is parsed with
    ''' JsonConvert into the data object. Without an interface, _fields is passed on as raw text,
    ''' showGrid is inverted, and the method returns Nothing.
    ''' </summary>
    Public Shared Function openScreen(ByVal parent As Form, ByVal screenNumber As Integer,
                                      ByVal recordID As Object, Optional ByVal createMode As Boolean = False, Optional ByVal _fields As String = Nothing, Optional showGrid As Boolean = False) As FrameworkDisplay

        If frameworkHasInterface(screenNumber) Then
            Dim interfacePath As String = _frameworkInterfaces(screenNumber) & ".html"
            Dim data As Object = Nothing
            If Not String.IsNullOrEmpty(_fields) Then
                data = JsonConvert.DeserializeObject(_fields)
            End If
            Return openScreen(parent, interfacePath, recordID, createMode, data, False)
        Else
            If _screenDataCenters.ContainsKey(screenNumber) Then
                ' The seventh argument is True unless OpenMultipleFormsFromRENVAREL is "Y".
                ' Numbers with no data-center title use an empty title and always pass False
                ' there.
                parent.BeginInvoke(Sub() OpenDataEntryForm(parent, screenNumber, _
                    _screenDataCenters(screenNumber), "", "",
                    False, (Not Program.Sys.Configuration.OpenMultipleFormsFromRENVAREL = "Y"), Not showGrid, createMode, recordID, True, _fields))
            Else
                parent.BeginInvoke(Sub() OpenDataEntryForm(parent, screenNumber, _
                    "", "", "",
                    False, False, Not showGrid, createMode, recordID, True, _fields))
            End If

            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' An unknown name throws ArgumentException. Record ids that parse as integers are converted,
    ''' except for "projects" and "salesopportunities", whose primary field is "code". Example:
    ''' "quotes" with "15" passes 15, while "projects" with "15" keeps "15".
    ''' </summary>
    Public Shared Sub openScreenByName(ByVal parent As Form, ByVal name As String,
                                       ByVal recordID As Object, Optional ByVal createMode As Boolean = False, Optional ByVal fields As String = Nothing, Optional ByVal showGrid As Boolean = False)
        If Not _screenNames.ContainsKey(name) Then
            Throw New ArgumentException("The supplied screen name (" & name & ") does not exist.")
        Else
            If name <> "projects" AndAlso name <> "salesopportunities" Then
                Dim tmpID As Integer
                If Integer.TryParse(recordID, tmpID) Then
                    recordID = tmpID
                End If
            End If
            openScreen(parent, _screenNames(name), recordID, createMode, fields, showGrid)
        End If
    End Sub

    ''' <summary>
    ''' Resolves screen number to interface name to id field name; either indexer throws if the
    ''' screen or interface is not registered. Example: screen 43 gives "invoice" and then
    ''' "invoiceid", so a field named "InvoiceID" matches. The first match is returned, or an empty
    ''' string when no field matches.
    ''' </summary>
    Public Shared Function getIDFromSW(ByVal screenNumber As Integer,
                ByVal objSW As TorviLin.clsSW
            ) As Object
        Dim interfaceName As String = _frameworkInterfaces(screenNumber)
        Dim idFieldName As String = _primaryFields(interfaceName)

        For Each field In objSW.Fields
            Dim name = field.Name.ToLower
            If name = idFieldName Then
                Return field.Value
            End If
        Next

        Return ""
    End Function
End Class
