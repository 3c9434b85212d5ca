' Startup for the desktop client, with the shared globals and the numeric ids the rest of the
' program uses. InitializeSystem runs a fixed chain of steps: it installs exception handlers and
' the UI style, starts Chromium once, creates the message list, builds Sys with evaluation
' defaults and resets the setup fields, then reads the arguments and INI settings, checks them,
' connects and runs the custom startup. The validators share one pattern: show a modal error,
' record a critical InitializationMessage and return False. ValidateINIParameters turns any failed
' group into a RunDiagnostics(False) call. Any exception in the chain is appended to a JSON log
' beside the executable before the process exits.
Imports CommonDBLayer
Imports System.IO
Imports SKCLNET
Imports SKCLNET.ApplicationConfigBase
Imports Infragistics.Documents.Excel
Imports System.Reflection
Imports Infragistics.Win.AppStyling
Imports ResultsData.Data
Imports System.Collections.Generic
Imports System.Linq
Imports System.ServiceModel
Imports Infragistics
Imports System.Security.Cryptography.X509Certificates
Imports CefSharp
Imports CefSharp.WinForms
Imports LorraTia.Results.Framework
Imports Newtonsoft.Json
Imports Microsoft.Win32

Partial Module Program


    ''' <summary>
    ''' DRM Client object.
    ''' </summary>
    Public Property DRMClient As Object
    Public api As LorraTia.Results.Framework.EmbeddedAPI


    Public AbortStartup As Boolean = False
    Public UseFENMEDORDemoDB As Boolean = False

    ' user32's key poll is not in Mono and .NET has no poll of a non-modifier key: no key reads as held.
    Private Function GetAsyncKeyState(ByVal vkey As Integer) As Integer
        Return 0
    End Function
    ''' <summary>
    ''' These are LCType selectors for GetLocaleInfo that choose the long or short date format
    ''' string of a locale.
    ''' </summary>
    Private Const LOCALE_SLONGDATE As Integer = 32 'format for long date (uses ss)
    Private Const LOCALE_SSHORTDATE As Integer = 31 'format for short date (uses ss)
    ''' <summary>
    ''' 1024 is 0x400, the user-default locale id that GetLocaleInfo accepts.
    ''' </summary>
    Private Const LOCALE_USER_DEFAULT As Integer = 1024


    ''' <summary>
    ''' This binds the ANSI entry point. On success it returns the number of characters written to
    ''' lpLCData, and on failure it returns 0.
    ''' </summary>
    Private Declare Function GetLocaleInfo Lib "kernel32" Alias "GetLocaleInfoA" _
        (ByVal Locale As Integer, ByVal LCType As Integer,
        ByVal lpLCData As String, ByVal cchData As Integer) As Integer

    ''' <summary>
    ''' DefaultConfigurationValues resets every private setup field in this block before
    ''' ParseArguments and LoadINIParameters run. The later steps of InitializeSystem therefore
    ''' start from known values.
    ''' </summary>
    Private _configFile As String
    Private _dbPassMain_ChangeFrom As String
    Private _dbPassMain_ChangeTo As String
    Private _dbPassMain_DeleteFromConfig As Boolean
    Private _dbPassMain_SaveToConfig As Boolean
    Private _dbPassMain_Show As Boolean
    Private _dbTypeName As String
    Private _licFile As String
    Public workingDirectory As String
    Public reminderChecked As Boolean
    Public nextUpdate As Date
    Private _multipleSessions As Boolean
    Private _skipResultsConfigFile As Boolean
    Private _verifyFileDir As Boolean
    ''' <summary>
    ''' These have the same values as G_con_intDBOracle and G_con_intDBSQLServer below, so either
    ''' pair compares equal to the other.
    ''' </summary>
    Public Const DBOracle As Integer = 1
    Public Const DBSQLServer As Integer = 2

    Public browsers As ArrayList = New ArrayList
    Public browsers_ignoreTabSwitch As Boolean = False

    Private InitialLogin As Boolean = True

    Public DefaultUsername As String = ""

    ''' <summary>
    ''' Unlike the Const table ids further down, these eight are plain fields and can be reassigned
    ''' at run time.
    ''' </summary>
    Public G_con_intTableContacts As Integer = 27
    Public G_con_intTableProjects As Integer = 76
    Public G_con_intTableQuotes As Integer = 95
    Public G_con_intTableActivities As Integer = 30
    Public G_con_intTableActivityServices As Integer = 91
    Public G_con_intTableDocuments As Integer = 32
    Public G_con_intTablePayments As Integer = 161
    Public G_con_intTableContactAssociates As Integer = 31

    Public initial As Boolean = True

    ''' <summary>
    ''' The database type codes are 0, 1 and 2. Oracle and SQL Server match DBOracle and DBSQLServer
    ''' above.
    ''' </summary>
    Public Const G_con_intDBAccess As Integer = 0
    Public Const G_con_intDBOracle As Integer = 1
    Public Const G_con_intDBSQLServer As Integer = 2
    ''' <summary>
    ''' Help ids are not unique. The three Config screens share 540, and pairs share 370, 360 and
    ''' 340. CalculateElapsedTime and WordMerge are both 0.
    ''' </summary>
    Public Const G_con_intHelpCalculateElapsedTime As Integer = 0
    Public Const G_con_intHelpCalendarDaily As Integer = 211
    Public Const G_con_intHelpCalendarMonthly As Integer = 213
    Public Const G_con_intHelpCalendarPlanning As Integer = 214
    Public Const G_con_intHelpCalendarTask As Integer = 215
    Public Const G_con_intHelpCalendarWeekly As Integer = 212
    Public Const G_con_intHelpConfigCalendar As Integer = 540
    Public Const G_con_intHelpConfigContacts As Integer = 540
    Public Const G_con_intHelpConfigMain As Integer = 540
    Public Const G_con_intHelpRENVAREL As Integer = 500
    Public Const G_con_intHelpEditorMailMerge As Integer = 560
    Public Const G_con_intHelpEditorMain As Integer = 420
    Public Const G_con_intHelpExportFields As Integer = 370
    Public Const G_con_intHelpExportMain As Integer = 370
    Public Const G_con_intHelpHomePage As Integer = 300
    Public Const G_con_intHelpImportMain As Integer = 360
    Public Const G_con_intHelpImportSelectFields As Integer = 360
    Public Const G_con_intHelpMassInvoicing As Integer = 390
    Public Const G_con_intHelpOutlookIntegration As Integer = 350
    Public Const G_con_intHelpProductActivation As Integer = 450
    Public Const G_con_intHelpQBI As Integer = 400
    Public Const G_con_intHelpRapidAdd As Integer = 510
    Public Const G_con_intHelpReportsMain As Integer = 330
    Public Const G_con_intHelpResetYearToDate As Integer = 550
    Public Const G_con_intHelpSecurityLogin As Integer = 470
    Public Const G_con_intHelpStartupWizard As Integer = 440
    Public Const G_con_intHelpSWQueryBuilder As Integer = 340
    Public Const G_con_intHelpSWSearchAdvanced As Integer = 340
    Public Const G_con_intHelpTimesheet As Integer = 320
    Public Const G_con_intHelpTransferInvoices As Integer = 410
    Public Const G_con_intHelpWordMerge As Integer = 0
    Public Const G_con_intHelpZipDupCityLookup As Integer = 530
    ''' <summary>
    ''' The G_con_intSW_Arr constants take the distinct values 0 to 7. The LookupChild ones reuse 0
    ''' to 2, so they cannot index the same level as the others without colliding.
    ''' </summary>
    Public Const G_con_intSW_ArrChanged As Integer = 4
    Public Const G_con_intSW_ArrColColor As Integer = 5
    Public Const G_con_intSW_ArrEnabled As Integer = 2
    Public Const G_con_intSW_ArrField As Integer = 0
    Public Const G_con_intSW_ArrLookup As Integer = 3
    Public Const G_con_intSW_ArrLookupChildName As Integer = 0
    Public Const G_con_intSW_ArrLookupChildType As Integer = 2
    Public Const G_con_intSW_ArrLookupChildVal As Integer = 1
    Public Const G_con_intSW_ArrSetFocus As Integer = 6
    Public Const G_con_intSW_ArrValue As Integer = 1
    Public Const G_con_intSW_ArrVisisble As Integer = 7
    Public Const G_con_intTabActivity_Billable As Integer = 4
    Public Const G_con_intTabActivity_Calendar As Integer = 3
    Public Const G_con_intTabActivity_FollowUp As Integer = 2
    Public Const G_con_intTabActivity_InternalNotes As Integer = 8
    Public Const G_con_intTabActivity_Links As Integer = 1
    Public Const G_con_intTabActivity_Notes As Integer = 7
    Public Const G_con_intTabActivity_Process As Integer = 5
    Public Const G_con_intTabActivity_Products As Integer = 6
    Public Const G_con_intTabActivity_Resolution As Integer = 9
    ''' <summary>
    ''' Table ids are arbitrary and unordered, from 1 to 1030. Code compares them only by value.
    ''' </summary>
    Public Const G_con_intTableActivitiesEnhanced As Integer = 131
    Public Const G_con_intTableActivitiesMain As Integer = 1030
    Public Const G_con_intTableActivitiesProducts As Integer = 74
    Public Const G_con_intTableActivityDuration As Integer = 35
    Public Const G_con_intTableActivityEstimates As Integer = 90
    Public Const G_con_intTableActivityTypes As Integer = 6
    Public Const G_con_intTableContactAssociateTypes As Integer = 8
    Public Const G_con_intTableContactCategories As Integer = 26
    Public Const G_con_intTableContactCategoryCodes As Integer = 9
    Public Const G_con_intTableContactSources As Integer = 29
    Public Const G_con_intTableContactsProfile As Integer = 1027
    Public Const G_con_intTableContactsWithBasics As Integer = 127
    Public Const G_con_intTableContactsWithNotes As Integer = 130
    Public Const G_con_intTableContactTypes As Integer = 10
    Public Const G_con_intTableCountries As Integer = 5
    Public Const G_con_intTableDocumentTypes As Integer = 33
    Public Const G_con_intTableEvents As Integer = 82
    Public Const G_con_intTableEventsDetail As Integer = 83
    Public Const G_con_intTableExpenseCategories As Integer = 11
    Public Const G_con_intTableExpenses As Integer = 42
    Public Const G_con_intTableExpenseTypes As Integer = 12
    Public Const G_con_intTableInvoiceTerms As Integer = 14
    Public Const g_con_intTableLookup_ZipCodes As Integer = 50
    Public Const G_con_intTableMailingCodes As Integer = 15
    Public Const G_con_intTableResults_FENMEDOR_ProductsOrderedDetail As Integer = 207
    Public Const G_con_intTableResults_FENMEDOR_ProductsOrdered As Integer = 206
    Public Const G_con_intTableLookup_FENMEDOR_VersionYear As Integer = 205
    Public Const G_con_intTableLookup_FENMEDOR_ProductTypes As Integer = 204
    Public Const G_con_intTableLookup_FENMEDOR_Products As Integer = 203
    Public Const G_con_intTableMKAProjectTrackingCategoryCodes As Integer = 71
    Public Const G_con_intTableOrders As Integer = 43
    Public Const G_con_intTableOrdersDetail As Integer = 45
    Public Const G_con_intTablePaymentTypes As Integer = 16
    Public Const G_con_intTableProductCategories As Integer = 17
    Public Const G_con_intTableProductLocations As Integer = 18
    Public Const G_con_intTableProducts As Integer = 44
    Public Const G_con_intTableProjectResources As Integer = 101
    Public Const G_con_intTablePurchaseOrders As Integer = 126
    Public Const G_con_intTablePurchaseOrdersDetail As Integer = 125
    Public Const G_con_intTableQuotesDetail As Integer = 97
    Public Const G_con_intTableReportManagment As Integer = 49
    Public Const G_con_intTableReportModules As Integer = 21
    Public Const G_con_intTableReportTypes As Integer = 22
    Public Const G_con_intTableSalesOpportunity As Integer = 89
    Public Const G_con_intTableSalesOrders As Integer = 124
    Public Const G_con_intTableSalesOrdersDetail As Integer = 123
    Public Const G_con_intTableRelationType As Integer = 135
    Public Const G_con_intTableContactRelations As Integer = 137
    Public Const G_con_intTableSecgroups As Integer = 1
    Public Const G_con_intTableSecusers As Integer = 2
    Public Const G_con_intTableSelect_Associate As Integer = 40
    Public Const G_con_intTableSelect_Attachment As Integer = 39
    Public Const G_con_intTableSelect_Activity As Integer = 155
    Public Const G_con_intTableSelect_Product As Integer = 159
    Public Const G_con_intTableSelect_Category As Integer = 67
    Public Const G_con_intTableSelect_Contact As Integer = 41
    Public Const G_con_intTableSelect_ContactAssociatesMailMerge As Integer = 48
    Public Const G_con_intTableSelect_ContactsMailMerge As Integer = 46
    Public Const G_con_intTableSelect_Invoice As Integer = 37
    Public Const G_con_intTableSelect_InvoiceMailMerge As Integer = 47
    Public Const G_con_intTableSelect_MKAProject As Integer = 85
    Public Const G_con_intTableSelect_Project As Integer = 84
    Public Const G_con_intTableSelect_Report As Integer = 38
    Public Const G_con_intTableStates As Integer = 4
    Public Const G_con_intTableTerritories As Integer = 23
    Public Const G_con_intTableZipcodes As Integer = 25
    Public Const G_con_intTabProject_Activities As Integer = 1
    Public Const G_con_intTabProject_Attachments As Integer = 5
    Public Const G_con_intTabProject_Contacts As Integer = 4
    Public Const G_con_intTabProject_Contract As Integer = 7
    Public Const G_con_intTabProject_Email As Integer = 2
    Public Const G_con_intTabProject_Expenses As Integer = 13
    Public Const G_con_intTabProject_Notes As Integer = 6
    Public Const G_con_intTabProject_Orders As Integer = 10
    Public Const G_con_intTabProject_OrdersDetail As Integer = 11
    Public Const G_con_intTabProject_Payments As Integer = 12
    Public Const G_con_intTabProject_Products As Integer = 8
    Public Const G_con_intTabProject_PurchaseOrders As Integer = 16
    Public Const G_con_intTabProject_Quotes As Integer = 14
    Public Const G_con_intTabProject_Resources As Integer = 9
    Public Const G_con_intTabProject_SalesOrders As Integer = 15
    Public Const G_con_intTabProject_Services As Integer = 3
    Public Const G_con_intTabSalesOpp_Activities As Integer = 1
    Public Const G_con_intTabSalesOpp_Attachments As Integer = 6
    Public Const G_con_intTabSalesOpp_Contacts As Integer = 3
    Public Const G_con_intTabSalesOpp_Notes As Integer = 7
    Public Const G_con_intTabSalesOpp_Opportunity As Integer = 4
    Public Const G_con_intTabSalesOpp_Quotes As Integer = 5
    Public Const G_con_intTabSalesOpp_Services As Integer = 2
    ''' <summary>
    ''' Several tab ids repeat. Additional_Info and AddlInfo are both 10, and Congress,
    ''' Qualifications and Scholarships reuse 16 to 18, the values of Orders, OrdersDetail and
    ''' Payments. A Select Case on these values hits the first matching branch.
    ''' </summary>
    Public Const G_con_intTab_Activities As Integer = 1
    Public Const G_con_intTab_Additional_Info As Integer = 10
    Public Const G_con_intTab_Emails As Integer = 2
    Public Const G_con_intTab_Services As Integer = 3
    Public Const G_con_intTab_Quotes As Integer = 4
    Public Const G_con_intTab_SalesOpp As Integer = 5
    Public Const G_con_intTab_Projects As Integer = 6
    Public Const G_con_intTab_Attachments As Integer = 7
    Public Const G_con_intTab_Categories As Integer = 8
    Public Const G_con_intTab_UserFields As Integer = 9
    Public Const G_con_intTab_AddlInfo As Integer = 10
    Public Const G_con_intTab_Associates As Integer = 11
    Public Const G_con_intTab_Relations As Integer = 12
    Public Const G_con_intTab_Notes As Integer = 13
    Public Const G_con_intTab_Finances As Integer = 14
    Public Const G_con_intTab_SalesOrders As Integer = 15
    Public Const G_con_intTab_Orders As Integer = 16
    Public Const G_con_intTab_OrdersDetail As Integer = 17
    Public Const G_con_intTab_Payments As Integer = 18
    Public Const G_con_intTab_Products As Integer = 19
    Public Const G_con_intTab_Expenses As Integer = 20
    Public Const G_con_intTab_Congress As Integer = 16
    Public Const G_con_intTab_Qualifications As Integer = 17
    Public Const G_con_intTab_Scholarships As Integer = 18
    Public Const G_con_intTableProductsGroup As Integer = 168
    ''' <summary>
    ''' These repeat the values of the matching G_con_intSW_Arr constants: Field 0, Value 1, Enabled
    ''' 2, Lookup 3, LookupChildName 0.
    ''' </summary>
    Public Const SWArrEnabled As Integer = 2
    Public Const SWArrField As Integer = 0
    Public Const SWArrLookup As Integer = 3
    Public Const SWArrLookupChildName As Integer = 0
    Public Const SWArrValue As Integer = 1

    Public g_intAccountingProgram As Integer = 0

    ''' <summary>
    ''' These Boolean flags start False until something sets them.
    ''' </summary>
    Public isSolreRio As Boolean
    Public isNETInc As Boolean
    Public isSOMA As Boolean
    Public isPRCC As Boolean
    Public isJMK As Boolean
    Public isIntuitFENMEDOR As Boolean = False
    Public G_blnIsBetaTestingMode As Boolean
    Public IsUserLicense_FieldStaff As Boolean
    Public g_lngCurrentPaymentID As Long
    Public IsMainFormOpen As Boolean
    Public LastContactType As String
    Public PreventAddButtonOnSWForms As Boolean
    Public ShowAllContacts As Boolean
    Public StartupProcessing As Boolean


    ''' <summary>
    ''' Kills other instances of Results that have no visible window.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub EnsureResultsIsNotRunning()
        ' The name matches without the .exe extension, and the list includes the current process.
        ' That is why the loop also compares Ids.
        Dim processes As Process() = Process.GetProcessesByName("results")
        For Each proc As Process In processes
            ' make sure the process we are iterating over is not the one this process is running in
            ' if we were to kill our own process, it could disable the user getting
            ' our application running and that would be bad for business
            If (Not IsInteractive(proc) And proc.Id <> Process.GetCurrentProcess().Id) Then
                ' kill this process
                proc.Kill()
            End If
        Next
    End Sub

    ''' <summary>
    ''' Returns whether a process has a visible window.
    ''' </summary>
    ''' <param name="proc">Process.</param>
    ''' <returns>Whether process has a visible window.</returns>
    Private Function IsInteractive(proc As Process) As Boolean
        ' A process without a main window reports an empty title. So does a window whose title is
        ' blank, and both count as not interactive.
        Return Not String.IsNullOrWhiteSpace(proc.MainWindowTitle)
    End Function

    ''' <summary>
    ''' The order matters. Handlers come first so later failures are reported, and the message list
    ''' and Sys must exist before anything dereferences them. INI values must be loaded before they
    ''' are validated, and validated before the connection.
    ''' </summary>
    Public Sub InitializeSystem()

        ' 1. Setup Handlers and UI
        ' 2. Create the CEFSharp controller
        ' 3. Initialize collections used for parsing and logging
        ' 4. Set variables used during system startup
        ' 5. Parse arguments from the command line
        ' 6. Define critical variables which are not set in the .ini file
        ' 7. Load .ini parameters
        ' 8. Validate .ini parameters
        ' 9. Connect to the database
        ' 10. Execute custom startup
        ' Execute the steps in series, catching exceptions
        ' and handling them in the initialization handler

        Try

            ' The exception handlers and style are installed before any other step, so failures in
            ' the remaining steps reach a handler.
            SetupHandlersAndUI()
            InitializeCefSharp()
            ' ValidateDirectoryParameter and ValidateSQLParameter add to this list. Creating it
            ' after ValidateINIParameters would throw a NullReferenceException on the first
            ' invalid value.
            InitializationMessages = New List(Of InitializationMessage)
            ConfigurationDictionary = New Dictionary(Of String, FieldInfo)
            ' This creates Sys. SetCriticalVariables and ValidateINIParameters both dereference
            ' it, so it must run before them.
            DefaultConfigurationValues()
            DefaultGeneralGlobals()
            ParseArguments()

            ' This reads _iniFile and _dataPath after ParseArguments, so any value that step
            ' assigns is what reaches Sys.
            SetCriticalVariables()
            LoadINIParameters()
            ValidateINIParameters()

            ConnectToDatabase()

            Startup()

        Catch ex As Exception
            ' If writing the log fails, detail stays empty and the dialog shows only the exception
            ' message.
            Dim detail As String = ""
            Try
                ' Concatenating the Date with & formats it using the current culture.
                Dim timestamp As String = "DateTime: " & System.DateTime.Now
                ' Newtonsoft serializes the exception through its ISerializable data, so the
                ' message, stack trace and inner exceptions go into the log. A serialization
                ' failure falls through to the inner Catch.
                Dim exceptionString As String = vbCrLf & vbCrLf & timestamp & vbCrLf & JsonConvert.SerializeObject(ex)
                Dim fileName As String = Path.Combine(Application.StartupPath, "errorInitialization.json")
                ' AppendAllText creates the file if needed and otherwise appends. Earlier startup
                ' failures are kept, and each entry is set off by two blank lines and a timestamp.
                File.AppendAllText(fileName, exceptionString)
                detail = "See errorInitialization.json file for details."
            Catch ioEx As Exception
                ' ignore, don't care, this is the last exception handler before process termination
            End Try
            ' An OK-only message box returns OK even when closed with Esc or the close button, so
            ' SystemExit runs in practice.
            Dim result As DialogResult = MessageBox.Show(ex.Message & vbCrLf & detail, "Startup error.", MessageBoxButtons.OK, MessageBoxIcon.Error)
            If result = DialogResult.OK Then
                SystemExit(True, SystemExitType.NORMAL)
            End If
        End Try
    End Sub


    Public Sub InitializeCefSharp()

        ' Cef.Initialize may be called only once per process. The guard makes repeat calls of this
        ' method do nothing, including adding the session handler again.
        If Not Cef.IsInitialized Then

            Dim settings As CefSettings = New CefSettings()

            ' RemoteDebuggingPort, like the other settings, only takes effect if set before
            ' Cef.Initialize reads it.
            InitializeCefSharpDebug(settings)

            settings.CachePath = "settings_cache"
            ' These switches are handed to Chromium at Initialize. allow-file-access-from-files
            ' lets pages loaded from file URLs fetch other local files.
            settings.CefCommandLineArgs.Add("allow-file-access-from-files", "1")
            settings.CefCommandLineArgs.Add("web-security-disabled", "1")
            ' This adds the switch that disables GPU use, so rendering falls back to software.
            settings.DisableGpuAcceleration()

            Cef.Initialize(settings)
            ' Legacy binding makes objects registered on a browser visible to page script without
            ' calling CefSharp.BindObjectAsync. The flag must be set before any browser is
            ' created.
            CefSharpSettings.LegacyJavascriptBindingEnabled = True

            ' SessionSwitch is a static SystemEvents event, so the handler stays attached for the
            ' life of the process.
            AddHandler SystemEvents.SessionSwitch,
                Sub(sender As Object, e As SessionSwitchEventArgs)
                    If e.Reason = SessionSwitchReason.RemoteDisconnect Then
                        ' terminal service disconnected
                    ElseIf e.Reason = SessionSwitchReason.ConsoleDisconnect Then
                        ' This is a fast user switch
                        Exit Sub
                    ElseIf e.Reason = SessionSwitchReason.RemoteConnect Then
                        ' terminal service connected
                        Exit Sub
                    ElseIf e.Reason = SessionSwitchReason.ConsoleConnect Then
                        ' fast user switch back to this user
                        Exit Sub
                    ElseIf e.Reason = SessionSwitchReason.SessionLogon Then
                    End If
                End Sub
        End If

    End Sub

    Private Sub InitializeCefSharpDebug(ByVal settings As CefSettings)
#If DEBUG Then
        ' The DevTools remote debugging port is opened only in DEBUG builds; release builds leave
        ' the settings unchanged.
        settings.RemoteDebuggingPort = 8080
#End If
    End Sub

    Public Sub SetCriticalVariables()
        ' Sys must already exist, and DefaultConfigurationValues creates it.
        Sys.INIPath = _iniFile
        Sys.Configuration.DataDirectory = _dataPath
        ' Both files are located under the executable's folder (StartupPath), not under the
        ' current working directory.
        Sys.Configuration.RefFile = Path.Combine(Application.StartupPath, "ResultsRef.mdb")
        Sys.Configuration.HelpFile = Path.Combine(Application.StartupPath, "Results.chm")
    End Sub

    Public Sub SetupHandlersAndUI()

        ' enable visual styles before the first window is created.
        Application.EnableVisualStyles()
        ' WinForms throws InvalidOperationException if this is called after the first window
        ' exists, hence its place at the very start.
        Application.SetCompatibleTextRenderingDefault(False)

        ' hook up the global exception handlers first
        ' when an exception is thrown (e.g. file not found in startup), application
        ' received will point to "Results" until control is handed to the UI. So
        ' we need these exception handlers on startup
        AddHandler Application.ThreadException, AddressOf Application_ThreadException
        ' CatchException sends UI-thread exceptions to the ThreadException handler instead of
        ' ending the process. It too must be set before any control is created.
        Application.SetUnhandledExceptionMode(UnhandledExceptionMode.CatchException)
        ' This event covers exceptions on other threads. It can log them, but it cannot stop the
        ' process from ending.
        AddHandler AppDomain.CurrentDomain.UnhandledException, AddressOf CurrentDomain_UnhandledException

        ' load the application style
        Using ms As MemoryStream = New MemoryStream(My.Resources.Office2007BlueModified)
            If ms IsNot Nothing Then
                ' StyleManager.Load reads the style library from the embedded resource bytes. The
                ' Using block disposes the stream once loading returns.
                Infragistics.Win.AppStyling.StyleManager.Load(ms)
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Initializes globals and objects which must exist and have a value for application startup to complete
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub DefaultConfigurationValues()

        ' Three separate layer instances are created, not one shared object, so each can be opened
        ' independently.
        CommonDB = New clsCommonDBLayer
        RefCommonDB = New clsCommonDBLayer
        ConfigCommonDB = New clsCommonDBLayer
        Security = New ResultsSecurity

        ' Sys is replaced by a new ResultsSystem only after this call. Anything
        ' DefaultCustomCodeGlobals stored in a previous Sys is discarded.
        DefaultCustomCodeGlobals()

        'create objects to be used throughout the app
        Sys = New ResultsSystem

        'set application-level version variables -- once the user logs in they will be overwritten
        Sys.DB_Pass_Default = "<default-db-password>"
        ' BaseDirectory normally ends with a directory separator.
        Sys.Dir_EXE = System.AppDomain.CurrentDomain.BaseDirectory
        Sys.EXE_Released = My.Resources.SystemConfiguration.EXE_RELEASE_DATE
        Sys.EXE_Version = Application.ProductVersion

        'set initial license variables
        Sys.LIC_TypeCode = "EVL"
        Sys.LIC_TypeName = "Not Activated"
        Sys.LIC_UsersCountMax = 1
        Sys.LIC_UserCountType = ResultsSystem.UserCountType.Lic_NamedUsers
        Sys.LIC_IsNetwork = True
        Sys.LIC_IsDemo = True
        Sys.LIC_DBType = "ACCESS"
        Sys.LIC_DemoExpires = DateAdd(DateInterval.Day, 10, System.DateTime.Now)
        Sys.LIC_GenericLookup = True
        Sys.LIC_OptionsPack = True
        Sys.LIC_QueryBuilder = True
        Sys.LIC_SpellCheck = True
        Sys.LIC_MSWord_Support = True

        Sys.LIC_ExportReports = True
        Sys.LIC_ZipCodeLookup = True
        ' These are a single space, not empty. A test like LIC_Serial = "" is False, while
        ' String.IsNullOrWhiteSpace(LIC_Serial) is True.
        Sys.LIC_Serial = " "
        Sys.LIC_RegKey = " "
        Sys.LIC_RegName = " "
        Sys.LIC_RegCompany = " "
        Sys.LIC_RegAddress1 = " "
        Sys.LIC_RegAddress2 = " "
        Sys.LIC_RegAddress3 = " "
        Sys.LIC_RegAddress4 = " "

        ' initialize values used by the "setup" process
        _dataPath = ""
        _dataFile = ""
        _refFile = ""
        _iniFile = ""
        _licFile = ""
        _configFile = ""
        _dbTypeName = ""
        _verifyFileDir = True
        _forceDConv = False
        _ignoreDConv = False
        _loadSplash = True
        _multipleSessions = True
        _displayCheck = True
        _startupWizard = False
        _resetContacts = False
        _LoginUserID = ""
        ShowAllContacts = True
        _dbPassMain_ChangeTo = ""
        _dbPassMain_ChangeFrom = ""
        _dbPassMain_DeleteFromConfig = False
        _dbPassMain_SaveToConfig = False
        _dbPassMain_Show = False


        _skipResultsConfigFile = False
        _dbConnect = False

        'reset the default value for IsUserLicense_Staff -- this also needs to be reset in the logout routine
        IsUserLicense_FieldStaff = False
        SpecialCustomerOptions = ""

    End Sub

    'Finds all the parameters loaded from the registry and checks for validity
    Public Sub ValidateINIParameters()

        'getting ALL the main directories right at application startup, the rest of the 
        'results folder tree is automatically generated based on the root directory

        If Not String.IsNullOrWhiteSpace(Sys.Configuration.DataDirectory) AndAlso Not Sys.Configuration.DataDirectory.EndsWith("\") Then
            Sys.Configuration.DataDirectory &= "\"
        End If

        ' All three checks run even when an earlier one fails. The user therefore sees one dialog
        ' for each bad value, not just the first.
        Dim dataDirectoryValid As Boolean = ValidateDirectoryParameter(Sys.Configuration.DataDirectory, "Data", "DIR_DATA")
        Dim attachmentsDirectoryValid As Boolean = ValidateDirectoryParameter(Sys.Configuration.AttachmentsDirectory, "Attachments", "DIR_Attachments")
        Dim reportsDirectoryValid As Boolean = ValidateDirectoryParameter(Sys.Configuration.DataDirectory, "Reports", "DIR_Reports")

        If Not (dataDirectoryValid And attachmentsDirectoryValid And reportsDirectoryValid) Then
            ' RunDiagnostics(False) is called at most once per group, so at most three times in
            ' one call: directories, server and database, then credentials.
            RunDiagnostics(False)
        End If

        Dim sqlServerValid As Boolean = ValidateSQLParameter(Sys.Configuration.SqlServer, "SQL Server", "SQLSERVERNAME")
        Dim sqlDatabaseValid As Boolean = ValidateSQLParameter(Sys.Configuration.SqlDatabase, "SQL Database", "SQLSERVERDB")

        If Not (sqlServerValid And sqlDatabaseValid) Then
            RunDiagnostics(False)
        End If

        ' Only the exact value "Y" skips the credential checks. Nothing compares as an empty
        ' string in VB, so a missing setting still checks the username and password.
        If Not Sys.Configuration.WindowsAuth = "Y" Then
            Dim sqlUsernameValid As Boolean = ValidateSQLParameter(Sys.Configuration.SqlUsername, "SQL Username", "DBUSERID")
            Dim sqlPasswordValid As Boolean = ValidateSQLParameter(Sys.Configuration.SqlPassword, "SQL Password", "DBPASSWORD")

            If Not (sqlUsernameValid And sqlPasswordValid) Then
                RunDiagnostics(False)
            End If
        End If

    End Sub

    ''' <summary>
    ''' VB ignores case, so inside this function path is the parameter and hides System.IO.Path.
    ''' Each failure shows a dialog, records a critical message and returns False.
    ''' </summary>
    Public Function ValidateDirectoryParameter(ByVal path As String, ByVal name As String, ByVal parameter As String) As Boolean
        If String.IsNullOrWhiteSpace(path) Then
            ' {0} appears twice, so the directory name fills both places in the message.
            Dim message As String = String.Format("The {0} directory was not specified in the INI file. Please specify a {0} directory in the {1}= parameter of the INI file ""{2}"".", name, parameter, Sys.INIPath)
            MessageBox.Show(message, String.Format("No {0} Directory", name), MessageBoxButtons.OK, MessageBoxIcon.Error)
            InitializationMessages.Add(InitializationMessage.CreateCritical(message))
            Return False
        End If
        ' Directory.Exists also returns False for access-denied or malformed paths, which is why
        ' the message says "inaccessible or does not exist".
        If Not Directory.Exists(path) Then
            Dim message As String = String.Format("The {0} directory specified in the INI file is inaccessible or does not exist. Please specify a valid {0} directory in the {1}= parameter of the INI file ""{2}"".", name, parameter, Sys.INIPath)
            MessageBox.Show(message, String.Format("Invalid {0} Directory", name), MessageBoxButtons.OK, MessageBoxIcon.Error)
            InitializationMessages.Add(InitializationMessage.CreateCritical(message))
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Only presence is checked: empty, Nothing or whitespace-only fails. The value is not tried
    ''' against the server here; ConnectToDatabase runs later.
    ''' </summary>
    Public Function ValidateSQLParameter(ByVal value As String, ByVal name As String, ByVal parameter As String) As Boolean
        If String.IsNullOrWhiteSpace(value) Then
            Dim message As String = String.Format("The database configuration parameter ""{0}"" is missing. Please specify a value for the {1}= parameter in the INI file ""{2}""", name, parameter, Sys.INIPath)
            MessageBox.Show(message, String.Format("Invalid {0}", name), MessageBoxButtons.OK, MessageBoxIcon.Error)
            InitializationMessages.Add(InitializationMessage.CreateCritical(message))
            Return False
        Else
            Return True
        End If
    End Function

End Module
