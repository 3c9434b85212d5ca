''' <summary>
''' Each public field is one setting. The INI attribute carries the key text in the settings file,
''' and the initializer is the value the field holds until something assigns it. Renaming a field
''' leaves its key alone. Editing the attribute string points the field at a different entry, so
''' values already saved under the old key no longer reach it. Nearly every setting is held as text,
''' including flags, counts, colors and amounts, so callers compare and parse strings rather than
''' Booleans or numbers.
''' </summary>
Public Class ConfigurationParameters

    'Database parameters
    <INI("DIR_DATA")> Public DataDirectory As String
    ''' <summary>
    ''' These directory fields have no initializer, and neither do RefFile, HelpFile,
    ''' SplashImageFile and DefaultUserID. They stay Nothing until assigned, unlike the fields that
    ''' default to "", so string operations on them must allow for Nothing.
    ''' </summary>
    <INI("DIR_Attachments")> Public AttachmentsDirectory As String
    <INI("DIR_Documents")> Public DocumentsDirectory As String
    <INI("Dir_Export")> Public ExportDirectory As String
    <INI("Dir_Reports")> Public ReportsDirectory As String
    <INI("SQLSERVERNAME")> Public SqlServer As String = ""                      'New name
    <INI("SQLSERVERDB")> Public SqlDatabase As String = ""                      'New name
    <INI("SQLSERVERTRUSTED")> Public WindowsAuth As String = "N"                'New name
    <INI("DBUSERID")> Public SqlUsername As String = ""                         'New name
    <INI("DBPASSWORD")> Public SqlPassword As String = ""                       'New name
    <INI("DBTYPENAME")> Public DbTypeName As String = "SQL"                     'New name
    <INI("DBPROVIDER")> Public Provider As String = "SQLOLEDB"                  'New name
    <INI("SQLCONNECTIONSTRING")> Public ConnectionString As String = ""         'New name
    ''' <summary>
    ''' Flags like this one are "Y" or "N" text. Not every switch follows that convention:
    ''' MailSubFolders and ActivityOtherUserMail default to "0", the MassInv settings to
    ''' "Unchecked", and several settings take single letter codes. Check the expected values before
    ''' comparing.
    ''' </summary>
    <INI("CFG_CONTINUOUSCONNECTION")> Public ContinuousConnection As String = "N"
    <INI("DBENCRYPTVALUES")> Public EncryptConnectionInfo As String = "N"
    <INI("DATABASE_ON_LAN")> Public DatabaseIsOnLAN As String = "Y"

    'The following are <> datafile locations.  We use the DataDirectory for the MAIN (MDB) file
    'Some custom clients have used the Ref file location to specify another Access DB strictly for Orders.
    'This will be throughly tested after the release of Results 2008 (Results VB rather than VBA).
    'We will probably disgard this in the future....even though we've supported it for years.
    <INI("FILEDIR_DATAREF")> Public RefFile As String
    <INI("FILEDIR_HELP")> Public HelpFile As String
    <INI("FILEDIR_SPLASH")> Public SplashImageFile As String
    <INI("DEFAULT_USERID")> Public DefaultUserID As String
    'Databases in datadirectory.
    <INI("FILEDIR_DATAMAIN")> Public MainDataFile As String = "Results.mdb"
    <INI("FILEDIR_CONFIG")> Public ConfigFile As String = "ResultsConfig.mdb"
    <INI("FILEDIR_LICENSE")> Public LicenseFile As String = "Results.LIC"
    <INI("FILEDIR_DCONV")> Public DconvFile As String = "ResultsDConv.MDB"  'Not needed now or in the future. Only used for access to SQL conversions

    'Application parameters
    <INI("CFG_LastRapidAddSearchOption")> Public LastRapidAddSearchOption As String = "N"
    <INI("CFG_PurchaseOrderPriceVsCost")> Public PurchaseOrderPriceVsCost As String = "C"

    'Related to BelnoRen and save to Windows START
    <INI("CFG_UseBelnoRen")> Public UseBelnoRen As String = "N"
    ''' <summary>
    ''' The key text and the field name are spelled differently. Entries are matched by the
    ''' attribute string, so changing its spelling would leave values already saved under this key
    ''' unread.
    ''' </summary>
    <INI("SmartValueHeirarchy")> Public BelnoRenHeirarchy As String = ""
    'Related to BelnoRen and save to Windows END

    <INI("CFG_SW_MaxRows")> Public SWMaxRows As String = "1000"
    <INI("CFG_DefaultAssignedTo")> Public DefaultAssignedTo As String = "Y"
    <INI("CFG_AddActivityForEmail")> Public AddActivityForEmail As String = "Y"
    <INI("CFG_DoNotValidateForeignZip")> Public DoNotValidateForeignZip As String = "Y"
    <INI("CFG_ReportZipNotInLookup")> Public ReportZipNotInLookup As String = "Y"
    <INI("CFG_Country")> Public Country As String = "US"
    <INI("CFG_Activity_Type")> Public ActivityType As String = "Meeting"
    <INI("CFG_Activity_Task_Type")> Public ActivityTaskType As String = "Task"
    <INI("CFG_Activity_CalColorOnRENVAREL")> Public ActivityCalColorOnRENVAREL As String = "Y"
    <INI("CFG_Activity_CanUseWhiteFont")> Public ActivityCanUseWhiteFont As String = "Y"
    <INI("CFG_Default_EMail_In")> Public DefaultEMailIn As String = "Email"
    <INI("CFG_Default_EMail_Out")> Public DefaultEMailOut As String = "Email"
    <INI("CFG_Default_Letter_Out")> Public DefaultLetterOut As String = "Letter"
    <INI("CFG_Activity_Priority")> Public ActivityPriority As String = "N"
    <INI("CFG_Activity_DurationSpinner")> Public ActivityDurationSpinner As String = "15"
    <INI("CFG_Activity_CheckForConflicts")> Public ActivityCheckForConflicts As String = "N"
    <INI("CFG_Activity2BillTo")> Public Activity2BillTo As String = "N"              'Will flow Date to Billable Expense or Task/Time
    <INI("CFG_Activity_AllowConflicts")> Public ActivityAllowConflicts As String = "Y"
    <INI("CFG_Activity_LoadAll")> Public ActivityLoadAll As String = "Y"          'When retrieving event for the Calendar, will ignore Assigned To
    ''' <summary>
    ''' The integer literal 10 is converted to the String "10" when the instance is built. This
    ''' field holds text like DefaultActivityTab, not a number.
    ''' </summary>
    <INI("CFG_DefaultContactTab")> Public DefaultContactTab As String = 10
    <INI("CFG_DefaultActivityTab")> Public DefaultActivityTab As String = "1"
    <INI("CFG_SourceReq")> Public SourceReq As String = "N"                         'Source required when adding new contacts
    <INI("CFG_TerritoryReq")> Public TerritoryReq As String = "N"                   'Territory required when adding new contacts
    <INI("CFG_SW_FocusSelect")> Public SWFocusSelect As String = "Y"
    <INI("CFG_WARNOFSUSPICIOUSDATE")> Public WarnOfSuspiciousDate As String = "Y"
    <INI("CFG_PromptBeforeExit")> Public PromptBeforeExit As String = "Y"
    <INI("CFG_MinimizeRibbon")> Public MinimizeRibbon As String = "Y"
    <INI("CFG_CALENDAR_ISAUTOSTARTDAILY")> Public CalendarIsAutoStartDaily As String = "NNYD"
    <INI("CFG_CALENDAR_TimeSlotDuration")> Public CalendarTimeSlotDuration As String = "15" 'Time to block off in minutes.
    ''' <summary>
    ''' The default CalendarTimeSlotDuration of "15" is one of these comma separated values. A new
    ''' default there should stay within this list.
    ''' </summary>
    <INI("CFG_CALENDAR_TimeSlotDurationsAllowed")> Public CalendarTimeSlotDurationsAllowed As String = "15,30,60"
    <INI("CFG_FINANCE_TERM")> Public FinanceTerm As String = "Net 30"
    <INI("CFG_FINANCE_CREDITLIMIT")> Public FinanceCreditLimit As String = "999999"
    <INI("CFG_FINANCE_TAX")> Public FinanceTax As String = "0.0"
    <INI("CFG_Calendar_DayStartTime")> Public CalendarDayStartTime As String = "07:30AM"
    <INI("CFG_Calendar_HideDetailedLinkedInfo")> Public CalendarHideDetailedLinkedInfo As String = "N"
    <INI("CFG_CalendarAllowMultiple")> Public CalendarAllowMultiple As String = "Y"
    <INI("CFG_Calendar_StartEmpty")> Public CalendarStartEmpty As String = "N"
    <INI("CFG_RapidDefaultTree")> Public RapidDefaultTree As String = "Y"
    ''' <summary>
    ''' This is the only field declared as Int32. Every other setting, including the similar
    ''' durations ActivityDurationSpinner and CalendarTimeSlotDuration, is held as text.
    ''' </summary>
    <INI("CFG_Calendar_TimelineInterval")> Public CalendarTimelineInterval As Int32 = 15
    <INI("CFG_MailUserName")> Public MailUserName As String = ""
    <INI("CFG_MailPassWord")> Public MailPassWord As String = ""
    <INI("CFG_MailLogonUI")> Public MailLogonUI As String = "N"
    <INI("CFG_MailMapi")> Public MailMapi As String = "N"
    <INI("CFG_MailReturnRecp")> Public MailReturnRecp As String = "N"
    <INI("CFG_UseOutLook")> Public UseOutLook As String = "Y"
    <INI("CFG_UseOutLook64")> Public UseOutLook64 As String = "N"
    <INI("CFG_DisableEMail")> Public DisableEMail As String = "N"
    <INI("CFG_UpdateCalendarAfterActivitySave")> Public UpdateCalendarAfterActivitySave As String = "Y"
    <INI("CFG_CC_ContactIDField")> Public CCContactIDField As String = "Custom Field 1"
    <INI("CFG_CC_AssociateIDField")> Public CCAssociateIDField As String = "Custom Field 2"
    <INI("CFG_ScanAllMailFolders")> Public ScanAllMailFolders As String = "N"
    <INI("CFG_UseResultsEMailForm")> Public UseResultsEMailForm As String = "Y"
    <INI("CFG_MailFolderNumber")> Public MailFolderNumber As String = "1"
    <INI("CFG_AutoLoadEMail")> Public AutoLoadEMail As String = "N"
    <INI("CFG_MaxAtStartup")> Public MaxAtStartup As String = "Y"

    ''' <summary>
    ''' The main window is the only form with nonzero default bounds. The contact, calendar and
    ''' activity forms below default every bound to "0".
    ''' </summary>
    <INI("MDITop")> Public MDITop As String = "0"
    <INI("MDILeft")> Public MDILeft As String = "0"
    <INI("MDIHeight")> Public MDIHeight As String = "7200"
    <INI("MDIWidth")> Public MDIWidth As String = "9600"

    <INI("ContactTop")> Public ContactTop As String = "0"
    <INI("ContactLeft")> Public ContactLeft As String = "0"
    <INI("ContactHeight")> Public ContactHeight As String = "0"
    <INI("ContactWidth")> Public ContactWidth As String = "0"

    <INI("CalendarTop")> Public CalendarTop As String = "0"
    <INI("CalendarLeft")> Public CalendarLeft As String = "0"
    <INI("CalendarHeight")> Public CalendarHeight As String = "0"
    <INI("CalendarWidth")> Public CalendarWidth As String = "0"

    <INI("ActivitiesTop")> Public ActivitiesTop As String = "0"
    <INI("ActivitiesLeft")> Public ActivitiesLeft As String = "0"
    <INI("ActivitiesHeight")> Public ActivitiesHeight As String = "0"
    <INI("ActivitiesWidth")> Public ActivitiesWidth As String = "0"

    <INI("CFG_SetDefaultDisplayName")> Public SetDefaultDisplayName As String = "Company"
    <INI("CFG_DefaultMAPLookup")> Public DefaultMAPLookup As String = "GOOGLE"
    <INI("CFG_UseInternalWordProcessor")> Public UseInternalWordProcessor As String = "N"
    <INI("TimeSheetStartDate")> Public TimeSheetStartDate As String = "01/01/2015"
    <INI("TimeSheetEndDate")> Public TimeSheetEndDate As String = "01/07/2015"
    <INI("TIMESHEETDURATION")> Public TimeSheetDuration As String = "WEEKLY"
    <INI("TimeSheetAllDayDuration")> Public TimeSheetAllDayDuration As String = "8.0"
    <INI("TimeSheetDefaultStartTime")> Public TimeSheetDefaultStartTime As String = "09:00AM"
    ''' <summary>
    ''' The example after this line separates pairs with "," and puts ";" inside each pair, such as
    ''' 100;20. The grid layout examples below use ":" between items instead.
    ''' </summary>
    <INI("TimeSheetGridWidths")> Public TimeSheetGridWidths As String = "" '100;20,100;21,100;15,85;15,80;10,80;10,80;8
    ''' <summary>
    ''' The example after this line is a plain comma separated list of 10 widths.
    ''' </summary>
    <INI("DorledexRemittanceGridWidths")> Public DORLEDEXRemittanceGridWidths As String = "" '130,180,65,65,65, 100,80,75,100,120
    ''' <summary>
    ''' The example after this line shows the layout format. Sections are separated by ";", each
    ''' written as Name=value, and list items inside a section are separated by ":". In that example
    ''' GridFields, GridFieldWidths and GridFieldNames each hold 14 entries, one per column in the
    ''' same order. Adding a column means adding an entry to all three lists.
    ''' </summary>
    <INI("GridLayoutForListOfContacts")> Public GridLayoutForListOfContacts As String = "" 'GridFields=ID:FirstName:LastName:Company:AddressType:StreetAddress:City:State:Zip:Country:Territory:SearchPhone:Phone2:Email;GridFieldWidths=22:22:22:158:120:105:120:22:85:12:10:88:26:310;GridFieldNames=ID:First Name:Last Name:Company:Address Type:Street Address:City:St:Zip:Ctry:Territory:Phone:Phone Type:E-mail Address;GridSortColumn="
    <INI("GridLayoutForListOfAssociates")> Public GridLayoutForListOfAssociates As String = ""  'GridFields=ID:FirstName:LastName:Company:AddressType:StreetAddress:City:State:Zip:Country:SearchPhone:Phone2:Phone1Ext:Email;GridFieldWidths=22:22:22:158:120:105:120:22:85:12:96:26:22:310;GridFieldNames=ID:First Name:Last Name:Company:Address Type:Street Address:City:St:Zip:Ctry:Phone:Phone Type:Ext.:E-mail Address;GridSortColumn="
    <INI("GridLayoutForListOfActivities")> Public GridLayoutForListOfActivities As String = ""
    <INI("GridLayoutForListOfServiceOrders")> Public GridLayoutForListOfServiceOrders As String = ""
    <INI("GridLayoutForListOfDocuments")> Public GridLayoutForListOfDocuments As String = ""
    <INI("GridLayoutForListOfSalesOpp")> Public GridLayoutForListOfSalesOpp As String = ""
    <INI("GridLayoutForListOfQuotes")> Public GridLayoutForListOfQuotes As String = ""
    <INI("GridLayoutForListOfProjects")> Public GridLayoutForListOfProjects As String = ""
    <INI("GridLayoutForListOfInvoices")> Public GridLayoutForListOfInvoices As String = ""
    <INI("GridLayoutForListOfPayments")> Public GridLayoutForListOfPayments As String = ""
    <INI("GRIDLAYOUTFORLISTOFEXPENSES")> Public GridLayoutForListOfExpenses As String = ""
    <INI("GridLayoutForListOfProducts")> Public GridLayoutForListOfProducts As String = ""
    <INI("CFG_Mail_SubFolders")> Public MailSubFolders As String = "0"
    <INI("CFG_Activity_OtherUser_Mail")> Public ActivityOtherUserMail As String = "0"
    <INI("CFG_PromptToVerifyBillableHours")> Public PromptToVerifyBillableHours As String = "N"
    <INI("CFG_ShowProgressBarInCalendar")> Public ShowProgressBarInCalendar As String = "N"
    ''' <summary>
    ''' Colors are stored as decimal integer text. CalendarApptBkgColor uses the same form.
    ''' </summary>
    <INI("CFG_GridAlternatingColor")> Public GridAlternatingColor As String = "16770252"
    ''' <summary>
    ''' The format has two sections split by ";": the first covers positive and zero values, the
    ''' second covers negatives, which appear in parentheses. The trailing space on the first
    ''' section lines its digits up with the closing parenthesis. For example, 1234.5 shows as "$
    ''' 1,234.50 " and -1234.5 as "($ 1,234.50)".
    ''' </summary>
    <INI("CFG_GridsFormatDollars")> Public GridsFormatDollars As String = "$ #,##0.00 ;($ #,##0.00) "
    ''' <summary>
    ''' Same two section pattern as GridsFormatDollars without the dollar sign: 2.5 shows as "2.50 "
    ''' and -2.5 as "(2.50)".
    ''' </summary>
    <INI("CFG_GridsFormatHours")> Public GridsFormatHours As String = "#,##0.00 ;(#,##0.00) "
    ''' <summary>
    ''' A single section with a trailing space, so 12345 shows as "12,345 " and lines up with the
    ''' padded formats above.
    ''' </summary>
    <INI("CFG_GridsFormatRecordCounts")> Public GridsFormatRecordCounts As String = "#,##0 "
    <INI("CFG_Calendar_ApptBkgColor")> Public CalendarApptBkgColor As String = "16777215"
    <INI("CFG_AutoFillDMCwithAllRecords")> Public AutoFillDMCwithAllRecords As String = "Y"
    <INI("CFG_MassInv_SummarizeByProductCode")> Public MassInvSummarizeByProductCode As String = "Unchecked"
    <INI("CFG_MassInv_InvoicePerProject")> Public MassInvInvoicePerProject As String = "Unchecked"
    <INI("CFG_MinimalWordingonOnMainMenu")> Public MinimalWordingonOnMainMenu As String = "N"

    <INI("CFG_SalesRepContactProjectFieldLabel")> Public SalesRepContactProjectFieldLabel As String = "Sales Rep."        'Results Framework
    <INI("CFG_SalesRepContactProjectSearchLabel")> Public SalesRepContactProjectSearchLabel As String = "Rep./Assign:" 'Results Framework

    'Header and Footer Blocks for printed reports.
    'If UseFormHeaderInINIfile = "Y", the content will come from this block. Otherwise, collect from the CompanyDefinition Table
    <INI("CFG_UseFormHeaderInINIfile")> Public UseFormHeaderInINIfile As String = "Y" 'Otherwise, come from Company File
    <INI("CFG_UseFormHeaderBlankLines")> Public UseFormHeaderBlankLines As String = "0" 'Number of Lines (0-2) to print below the Header before other content.
    'Following 15 lines are the Header information to be included on many printed reports.
    <INI("CFG_FormHeaderLine01")> Public FormHeaderLine01 As String = "Your Company Name"
    <INI("CFG_FormHeaderLine02")> Public FormHeaderLine02 As String = "Your Address Line 1"
    <INI("CFG_FormHeaderLine03")> Public FormHeaderLine03 As String = "Your Address Line 2 "
    <INI("CFG_FormHeaderLine04")> Public FormHeaderLine04 As String = "Your Address Line 3"
    ''' <summary>
    ''' This value and FormHeaderLine07 hold a single space rather than "". A test for an empty
    ''' string treats them as content, unlike FormHeaderLine10 through FormHeaderLine15.
    ''' </summary>
    <INI("CFG_FormHeaderLine05")> Public FormHeaderLine05 As String = " "
    <INI("CFG_FormHeaderLine06")> Public FormHeaderLine06 As String = "Your Phone Number"
    <INI("CFG_FormHeaderLine07")> Public FormHeaderLine07 As String = " "
    <INI("CFG_FormHeaderLine08")> Public FormHeaderLine08 As String = "Note: Customize Header contents"
    <INI("CFG_FormHeaderLine09")> Public FormHeaderLine09 As String = "in Configuration Options screen."
    <INI("CFG_FormHeaderLine10")> Public FormHeaderLine10 As String = ""
    <INI("CFG_FormHeaderLine11")> Public FormHeaderLine11 As String = ""
    <INI("CFG_FormHeaderLine12")> Public FormHeaderLine12 As String = ""
    <INI("CFG_FormHeaderLine13")> Public FormHeaderLine13 As String = ""
    <INI("CFG_FormHeaderLine14")> Public FormHeaderLine14 As String = ""
    <INI("CFG_FormHeaderLine15")> Public FormHeaderLine15 As String = ""
    '
    'Following 2 lines are the Footer information to be included on many printed reports.
    <INI("CFG_FormFooterLine01")> Public FormFooterLine01 As String = " "
    ''' <summary>
    ''' FormFooterLine01 above also defaults to a single space, so only this footer line carries
    ''' visible text by default.
    ''' </summary>
    <INI("CFG_FormFooterLine02")> Public FormFooterLine02 As String = "Thank you for your Business."
    '
    'Settings of values to use for the Project screen.
    'SEQ3 should reset after the date is YYMMDD; the date may be different (e.g."YYMM-SEQ4")
    <INI("CFG_ProjectCodeDefault")> Public ProjectCodeDefault As String =
              "YYMMDD-SEQ3"
    <INI("CFG_DefaultProjectType")> Public DefaultProjectType As String =
              "New"
    <INI("CFG_DefaultProjectStatus")> Public DefaultProjectStatus As String =
              "Active"
    <INI("CFG_DefaultProjectStage")> Public DefaultProjectStage As String =
              "10-Initial"
    'SEQ3 should reset after the date is YYMMDD; the date may be different (e.g."YYMM-SEQ4")
    <INI("CFG_SalesOppCodeDefault")> Public SalesOppCodeDefault As String =
              "YYMMDD-SEQ3"
    <INI("CFG_DefaultSalesOppType")> Public DefaultSalesOppType As String =
              "New"
    <INI("CFG_DefaultSalesOppStatus")> Public DefaultSalesOppStatus As String =
              "Active"
    <INI("CFG_DefaultSalesOppStage")> Public DefaultSalesOppStage As String =
              "1-Aware"
    '
    'Setting is for troubleshooting conflicts between multiple versions of Results being run over the network...can go away at some point in the future.
    <INI("CFG_OpenMultipleFormsFromRENVAREL")> Public OpenMultipleFormsFromRENVAREL As String = "N"
    '
    'Flags if we are using the new screens/function. This can be temporarily changed to "N" for testing other screens...should always be "Y" for release.
    <INI("CFG_PreviewNewScreens")> Public PreviewNewScreens As String = "Y"

    'Related to the Payments Screen
    <INI("CFG_UseOldPaymentScreen")> Public UseOldPaymentScreen As String = "N"

    'We added a "Browse" tab to the main form when we discontinued V1 Help. This toolbar button calls a web screen defined by the user
    'Created in Configuration/Help; saved in the ResultsConfig.ini
    <INI("CFG_URLForWebSearch")> Public URLForWebSearch As String = "www.Google.com"
    'We created a Calendar toolbar button for calling user-specified website.
    'Created in Configuration/Help; saved in the ResultsConfig.ini
    <INI("CFG_URLForFavoriteWebsite")> Public URLForFavoriteWebsite As String = "http://www.favorite-site.example"

    'When set to "Y" this will convert Contact Notes to include in the Notes field of the exported Contacts. They already are in Activities
    <INI("CFG_IncludeContactNotesInOIMExport")> Public IncludeContactNotesInOIMExport As String = "N"

    'This is a very temporary setting for dealing with an invoice subtotal/total error a few clients have encountered. Think the problem has been resolved in Version 15 but we are going to leave this setting in the ResultsConfig.ini temporarily
    <INI("CFG_RepairInvoiceTotalsMode")> Public RepairInvoiceTotalsMode As String = "N"

    'Grid formats (i.e. dates, time stamps) used to be hard-coded into the UI. Resulsts V15 allows custom Date and DateTime? grid column formatting 
    <INI("CFG_GridsFormatDate")> Public GridsFormatDate As String = ""
    <INI("CFG_GridsFormatDateTime")> Public GridsFormatDateTime As String = ""
    '
    'If set to  Y, this allows some situations where Business Locks logic indicates no other user is updating the record by OK to update it
    <INI("CFG_IgnoreErrorLocking")> Public IgnoreErrorLocking As String = "N"
    '
    <INI("CFG_PreventSkipRestrictedToAssigned")> Public PreventSkipRestrictedToAssigned As String = "N"
    '
    'When set to "Y" this activates the copying for QuickBooks Price Levels into the QB Item (product/service) for copy-to-invoices at sales order or invoice time 
    <INI("CFG_AllowUseOfQBPriceLevels")> Public AllowUseOfQBPriceLevels As String = "N"
    '
    'When set to "Y" the Customer Order option appears in Order in the various commands. When "N", direct control from Add Quote or Project commands and into the invoice step.
    <INI("CFG_AllowUseOfSalesOrders")> Public AllowUseOfSalesOrders As String = "Y"
    '
    '"Customer Orders" can still be used to control the addition of Quotes/Projects/Invoices but Products and Order Transactions cannot be added as Invoice Line Items
    'The following setting, when the presence of a VALID Sales Order is NOT required in order to add Products or Services to Invoices.
    '(Note that the "Customer Orders" folder will still there be to allow entry of Quotes/Projects)
    '
    <INI("CFG_AllowUseOfContactLinkForInvoices")> Public AllowUseOfContactLinkForInvoices As String = "N"
    '
    'As part of JIRA RES-744
    <INI("CFG_MaxContactsToCombine")> Public MaxContactsToCombine As String = "6"
    '
    'As part of JIRA RES-759
    <INI("CFG_MaxRENVARELGridSize")> Public MaxRENVARELGridSize As String = "2500"
    '-------------------------------------------
    'As part of Results Bizlocks Enhancement
    <INI("CFG_UseBusinessLocks")> Public UseBusinessLocks As String = "N"
    '
    'The following is to help migration of the REFin module into SQL Server database and away from the MS Access database.
    'When this is set to "Y"..."And UseBusinessLocks = "Y" will allow the Results Enterprise License to include the REFin File as a little as an EnterprisePLUS license is required
    <INI("CFG_UseResultsREFinMainDB")> Public UseResultsREFinMainDB As String = "Y"
    '
    '
    'After using Results CRM screens for quite a few years, a number of our clients requested that the .NET screens be the default whenever clicking
    'on a Contact-related link.  We have given up on supporting multiple launches of the legacy Contact screen. The qualifiers are
    '   "P" = New .NET contact screen is the default.  This allows legacy screen to be launched only by "Option-click"
    '   "L"= Legacy contact screen is the default. This is not a reversible setting, so Results Support would need to update to
    '        change the default to return to the new screen.
    <INI("CFG_UseAsDefaultContactScreen")> Public UseAsDefaultContactScreen As String = "P" 'CHANGED FROM "E" to "P".
    <INI("CFG_WriteCalendarAlarmLog")> Public WriteCalendarAlarmLog As String = "N"
    <INI("CFG_AutoMaximizeRENVAREL")> Public AutoMaximizeRENVAREL As String = "Y" 'The .net screens will default to maximized on the primary user screen
    <INI("CFG_EnableQuickLookup")> Public EnableQuickLookup As String = "Y" 'Results V16 (2017)
    '
    'The following defaults to "S" so Evolution will default to using the new "Summary" calendar, Meeting/Appointments/Task screen
    'When set to "D", the legacy 2014 Meeting/Appointments/Task screen will be used for Calendar appointments.
    '=S to show the .NET screen
    '=D to show the 2014 Delphi screen
    '=A to show the Activity screen in ResultsVB. This was unintentionally used for a few years before we went to Delphi In calendar. 
    '   "A" = This is the "OTHER" ResultsVB legacy screen.  Launched from Commands/Activity menu item (usually) but can be called from the Calendar form in certain situations.
    <INI("CFG_UseAsDefaultActivityScreen")> Public UseAsDefaultActivityScreen As String = "S"
    <INI("CFG_VerifyFileDirOnStartup")> Public VerifyFileDirOnStartup As String = "Y"
    '
    'Results 2017....Default to the Quote status is a required field
    <INI("CFG_QuoteStatusFieldRequired")> Public QuoteStatusFieldRequired As String = "N"
    <INI("CFG_UseOutlookForEmailMailMergeIfPresent")> Public UseOutlookForEmailMailMergeIfPresent As String = "Y"
    '
    'If the Qty field for the Convert Service Order command should default to the quantity on the Service Order line on the Service Order
    <INI("CFG_ConvSrvcWithQtyandPrice")> Public ConvSrvcWithQtyandPrice As String = "Y"
    '
    'This will show a blank Notes tab in order to speed up loading of the Activities RENVAREL
    <INI("CFG_SkipNotesOnActivitiesRENVAREL")> Public SkipNotesOnActivitiesRENVAREL As String = "N"
    '
    <INI("CFG_DisplaySelectedColorInContactsRENVAREL")> Public DisplaySelectedColorInContactsRENVAREL As String = "Y"
    <INI("CFG_DisplaySelectedColorInActivitiesRENVAREL")> Public DisplaySelectedColorInActivitiesRENVAREL As String = "N"
    '
    'Turning off this preference setting does not unset anything that has been previously highlighted.
    <INI("CFG_ShowAlternateWithCustomColorPerContactType")> Public ShowAlternateWithCustomColorPerContactType As String = "N"
    '
    'Made available as part of the Results RVB effort (2019)...settings from evolution launched from Results. Unlikely to be used in Sales Rep Evolution.
    'Will be launched from ResultsVB
    <INI("CFG_EmailHTMLOrPlain")> Public EmailHTMLOrPlain As String = "PLAIN"
    <INI("CFG_EmailUseSigFileYN")> Public EmailUseSigFileYN As String = "N"
    <INI("CFG_EmailSigFilePlain")> Public EmailSigFilePlain As String = ""
    <INI("CFG_EmailSigFileHTML")> Public EmailSigFileHTML As String = ""
    <INI("CFG_EmailDfltEditActivityYN")> Public EmailDfltEditActivityYN As String = "N"
    <INI("CFG_EmailDfltSaveAsDocumentYN")> Public EmailDfltSaveAsDocumentYN As String = "N"
    <INI("CFG_EmailDfltAddActivityYN")> Public EmailDfltAddActivityYN As String = "Y"
    <INI("CFG_EmailDfltActivityPerContactYN")> Public EmailDfltActivityPerContactYN As String = "N"
    <INI("CFG_EmailDfltReadRecipYN")> Public EmailDfltReadRecipYN As String = "N"
    <INI("CFG_EmailDfltDeliveryRecipYN")> Public EmailDfltDeliveryRecipYN As String = "N"
    <INI("CFG_EmailMergeAsPlainYN")> Public EmailMergeAsPlainYN As String = "N"
    <INI("CFG_CheckForDuplicateContacts")> Public CheckForDuplicateContacts As String = "Y"
    '
    'Will make sections that are limited to a certain length for EXPORT to QuickBooks more transparent. Previously the check split the field like it should to fill 2 customer fields.
    'But for note and activity descriptions, the tail end was lost (Activities) or not visible (Note fields).
    <INI("CFG_LimitFieldContentsToQuickBooksMaxSize")> Public LimitFieldContentsToQuickBooksMaxSize As String = "N"
    '
    'Added to Results V15 to allow the saving of new grid layouts. Then, the user can call up any of these layouts on any grid.
    'This is different from the (original) Grid Layouts purpose and function.
    <INI("CONTACTSGRIDLAYOUT")> Public CONTACTSGRIDLAYOUT As String = ""
    <INI("ASSOCIATESGRIDLAYOUT")> Public ASSOCIATESGRIDLAYOUT As String = ""
    <INI("ACTIVITIESGRIDLAYOUT")> Public ACTIVITIESGRIDLAYOUT As String = ""
    ''' <summary>
    ''' The key contains a space where the field name has none. The attribute string, not the field
    ''' name, has to match the entry. The same holds for the sales order, service order, QB purchase
    ''' order and FENMEDOR product layouts below.
    ''' </summary>
    <INI("SALES OPPORTUNITIESGRIDLAYOUT")> Public SALESOPPORTUNITIESGRIDLAYOUT As String = ""
    <INI("QUOTESGRIDLAYOUT")> Public QUOTESGRIDLAYOUT As String = ""
    <INI("SALES ORDERSGRIDLAYOUT")> Public SALESORDERSGRIDLAYOUT As String = ""
    <INI("PRODUCTSGRIDLAYOUT")> Public PRODUCTSGRIDLAYOUT As String = ""
    <INI("SERVICE ORDERSGRIDLAYOUT")> Public SERVICEORDERSGRIDLAYOUT As String = "" 'In V16 code, the variable was "ORDERSGRIDLAYOUT"; the .NET form reads "SERVICE ORDERSGRIDLAYOUT"
    <INI("PROJECTSGRIDLAYOUT")> Public PROJECTSGRIDLAYOUT As String = ""
    <INI("DOCUMENTSGRIDLAYOUT")> Public DOCUMENTSGRIDLAYOUT As String = ""
    <INI("EXPENSESGRIDLAYOUT")> Public EXPENSESGRIDLAYOUT As String = ""
    <INI("INVOICESGRIDLAYOUT")> Public INVOICESGRIDLAYOUT As String = ""
    <INI("PAYMENTSGRIDLAYOUT")> Public PAYMENTSGRIDLAYOUT As String = ""
    <INI("QB PURCHASE ORDERSGRIDLAYOUT")> Public QBPURCHASEORDERSGRIDLAYOUT As String = ""
    <INI("INVOICELINEITEMSGRIDLAYOUT")> Public INVOICELINEITEMSGRIDLAYOUT As String = ""
    <INI("FENMEDOR PRODUCTSGRIDLAYOUT")> Public IRPPRODUCTSGRIDLAYOUT As String = ""
    '--------------------------------------
    <INI("CFG_AutoGridRefresh")> Public AutoGridRefresh As String = "Y"
    '
    '-------------------------------
    'As part of RES 241 Phone number layout enhancement. 
    <INI("CFG_PhoneNumberDefaultLayout")> Public PhoneNumberDefaultLayout As String = "(###) ###-####" 'Copied from Telephone (999) 999-9999;0;_ which is default layout of input mask
    ''' <summary>
    ''' This layout has 11 digit placeholders against 10 in PhoneNumberDefaultLayout, which matches
    ''' the 11 in its name.
    ''' </summary>
    <INI("CFG_PhoneNumberLayout11")> Public PhoneNumberLayout11 As String = "+# (###) ###-####"
    '-------------------------------
    '
    'Results 2019E
    <INI("CFG_ShowOnHandInRapidAdd")> Public ShowOnHandInRapidAdd As String = "Y"
    <INI("CFG_ShowPriceInRapidAdd")> Public ShowPriceInRapidAdd As String = "Y"
    '
    'Results V17 (No change with V16)
    <INI("CFG_CC_UserName")> Public CCUserName As String = ""
    <INI("CFG_CC_Password")> Public CCPassword As String = ""
    <INI("CFG_GG_UserName")> Public GGUserName As String = ""
    <INI("CFG_GG_Password")> Public GGPassword As String = ""
    <INI("CFG_ShareFile_UserName")> Public ShareFileUserName As String = ""
    <INI("CFG_ShareFile_Password")> Public ShareFilePassword As String = ""
    <INI("CFG_ShareFile_WebAddress")> Public ShareFileWebAddress As String = ""
    '
    '
    <INI("CFG_IsProjectCodeRequired")> Public IsProjectCodeRequired As String = "N"
    <INI("CFG_IsClassCodeRequired")> Public IsClassCodeRequired As String = "N"
    '
    'Results V17 (No change with V16)
    <INI("CFG_QBMS_ConnectionTicket")> Public QBMSConnectionTicket As String = ""
    <INI("CFG_QBMS_AppID")> Public QBMSAppID As String = ""
    <INI("CFG_QBMS_AppLogin")> Public QBMSAppLogin As String = ""
    <INI("CFG_CCPROCESSORNO")> Public CCPROCESSORNO As String = "0"
    <INI("CFG_GOEM_TRANSACCENTER")> Public GOEMTRANSACCENTER As String = ""
    <INI("CFG_GOEM_GATEWAYID")> Public GOEMGATEWAYID As String = ""
    <INI("CFG_GOEM_PROCESSORID")> Public GOEMPROCESSORID As String = ""
    'As part of Results V17
    <INI("CFG_Proj_User01_Label")> Public ProjUser01Label As String = "User Field 01"
    <INI("CFG_Proj_User02_Label")> Public ProjUser02Label As String = "User Field 02"
    <INI("CFG_Proj_User03_Label")> Public ProjUser03Label As String = "User Field 03"
    <INI("CFG_Proj_User04_Label")> Public ProjUser04Label As String = "User Field 04"
    <INI("CFG_Proj_User05_Label")> Public ProjUser05Label As String = "User Field 05"
    <INI("CFG_Proj_User06_Label")> Public ProjUser06Label As String = "User Field 06"
    <INI("CFG_Proj_User07_Label")> Public ProjUser07Label As String = "User Field 07"
    <INI("CFG_Proj_User13_Label")> Public ProjUser13Label As String = "User Field 13"
    <INI("CFG_Proj_User14_Label")> Public ProjUser14Label As String = "User Field 14"
    <INI("CFG_Proj_User15_Label")> Public ProjUser15Label As String = "User Field 15"
    '
    <INI("CFG_CURRENCY_SYMBOL")> Public CurrencySymbol As String = ""

    ' The TSheets API address (rest.tsheets.com when empty), e.g. the stand-in on this machine.
    <INI("TSHEETS_BASEURI")> Public TSheetsBaseUri As String = ""
    ' The Constant Contact API address, e.g. the stand-in on this machine.
    <INI("CC_BASEURI")> Public CCBaseUri As String = "https://api.constantcontact.com"

    ''' <summary>
    ''' The body is empty, but the field initializers run as part of this constructor. Every new
    ''' instance therefore starts from the defaults shown here. Fields declared without an
    ''' initializer start as Nothing, not as an empty string.
    ''' </summary>
    Public Sub New()

    End Sub

End Class
