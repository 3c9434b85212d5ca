Option Explicit On
Option Strict On

Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.IO

''' <summary>
''' Holds the shared constants used across the application plus one licence check. Module members
''' are Shared and can be used without the module name, so renaming one breaks unqualified callers
''' as well. Const values are copied into callers at compile time, so an assembly built against an
''' older value keeps that value until it is rebuilt.
''' </summary>
Public Module Main_Results
    ''' <summary>
    ''' The Results Software Version Number. This number must be bumped with the attachment def.
    ''' </summary>
    ''' <remarks></remarks>
    Public Const G_con_Version As String = "20.0.0.179"
    '******************************************************************** G_con_intDBAccess - ADO DB Type for MS Access
    ''' <summary>
    ''' Defines the Constant used to represent the Microsoft Access Database Type in the ADO.NET Object
    ''' </summary>
    ''' <remarks></remarks>
    Public Const G_con_intDBAccess As Integer = 0

    '******************************************************************** G_con_intDBOracle - ADO DB Type for Oracle Server
    ''' <summary>
    ''' Defines the Constant used to represent the Oracle Server Database Type in the ADO.NET Object
    ''' </summary>
    ''' <remarks></remarks>
    Public Const G_con_intDBOracle As Integer = 1

    '******************************************************************** G_con_intDBSQLServer - ADO DB Type for SQL Server
    ''' <summary>
    ''' Defines the Constant used to represent the SQL Server Database Type in the ADO.NET Object
    ''' </summary>
    ''' <remarks></remarks>
    Public Const G_con_intDBSQLServer As Integer = 2

    '************************************************* G_con_intSW_ArrField - User Interface Array Item - Field
    ''' <summary>
    ''' Defines the Constant used to represent item Database Field in the Specific Tab Arrays
    ''' </summary>
    ''' <remarks></remarks>
    Public Const G_con_intSW_ArrField As Integer = 0

    ''' <summary>
    ''' Slot 1 of each item array, between the database field at 0 and the enabled flag at 2. Item
    ''' slots run from 0 to 7 without gaps, so an item array needs at least eight entries, and a new
    ''' slot should take 8.
    ''' </summary>
    Public Const G_con_intSW_ArrValue As Integer = 1

    '************************************************* G_con_intSW_ArrEnabled - User Interface Array Item - Enabled
    ''' <summary>
    ''' Defines the Constant used to represent item Database Field's Enabled Field in the Specific Tab Arrays
    ''' </summary>
    ''' <remarks></remarks>
    Public Const G_con_intSW_ArrEnabled As Integer = 2

    ''' <summary>
    ''' Slot 3 of the item array. The ArrLookupChild constants that follow restart at 0 and so share
    ''' numbers with slots 0 to 2. They therefore only make sense against a separate child array,
    ''' never against the item array itself.
    ''' </summary>
    Public Const G_con_intSW_ArrLookup As Integer = 3

    ''' <summary>
    ''' Child index 0 is the same number as G_con_intSW_ArrField. Used on the wrong array, it
    ''' returns the field entry with no error.
    ''' </summary>
    Public Const G_con_intSW_ArrLookupChildName As Integer = 0

    ''' <summary>
    ''' Child index 1 is the same number as G_con_intSW_ArrValue.
    ''' </summary>
    Public Const G_con_intSW_ArrLookupChildVal As Integer = 1

    ''' <summary>
    ''' Child index 2 is the same number as G_con_intSW_ArrEnabled. Keep the child indexes
    ''' contiguous from 0 if more are added.
    ''' </summary>
    Public Const G_con_intSW_ArrLookupChildType As Integer = 2

    '************************************************* G_con_intSW_ArrChanged - User Interface Array Item - Changed
    ''' <summary>
    ''' Defines the Constant used to reference the "Changed" Array Item in the Specific Tab Arrays
    ''' </summary>
    ''' <remarks></remarks>
    Public Const G_con_intSW_ArrChanged As Integer = 4

    ''' <summary>
    ''' Slot 5, directly after the Changed slot at 4.
    ''' </summary>
    Public Const G_con_intSW_ArrColColor As Integer = 5

    ''' <summary>
    ''' Slot 6 of the item array.
    ''' </summary>
    Public Const G_con_intSW_ArrSetFocus As Integer = 6

    ''' <summary>
    ''' Slot 7 is the highest item slot defined in this module.
    ''' </summary>
    Public Const G_con_intSW_ArrVisisble As Integer = 7

    '*********************************************************** Lookup Table SecGroups Constant Definitions
    ''' <summary>
    ''' Defines the Table Index for the "Secgroups" Table
    ''' </summary>
    ''' <remarks></remarks>
    Public Const G_con_intTableSecgroups As Integer = 1

    '*********************************************************** Lookup Table Secusers Constant Definitions
    ''' <summary>
    ''' Defines the Table Index for the "Secusers" Table
    ''' </summary>
    ''' <remarks></remarks>
    Public Const G_con_intTableSecusers As Integer = 72

    '*********************************************************** Lookup Table States Constant Definitions
    ''' <summary>
    ''' Defines the Table Index for the "States" Table
    ''' </summary>
    ''' <remarks></remarks>
    Public Const G_con_intTableStates As Integer = 4

    '*********************************************************** Lookup Table Countries Constant Definitions
    ''' <summary>
    ''' Defines the Table Index for the "Countries" Table
    ''' </summary>
    ''' <remarks></remarks>
    Public Const G_con_intTableCountries As Integer = 5

    '*********************************************************** Lookup Table Activity Types Constant Definitions
    ''' <summary>
    ''' Defines the Table Index for the "Activity Types" Table
    ''' </summary>
    ''' <remarks></remarks>
    Public Const G_con_intTableActivityTypes As Integer = 73

    '*********************************************************** Lookup Table ContactAssociateTypes Constant Definitions
    ''' <summary>
    ''' Defines the Table Index for the "Associate Types" Table
    ''' </summary>
    ''' <remarks></remarks>
    Public Const G_con_intTableContactAssociateTypes As Integer = 8

    '*********************************************************** Lookup Table Contact Category Codes Constant Definitions
    ''' <summary>
    ''' Defines the Table Index for the "Contact Category Codes" Table
    ''' </summary>
    ''' <remarks></remarks>
    Public Const G_con_intTableContactCategoryCodes As Integer = 9

    '*********************************************************** Lookup Table ContactTypes Constant Definitions
    ''' <summary>
    ''' Defines the Table Index for the "Contact Types" Table
    ''' </summary>
    ''' <remarks></remarks>
    Public Const G_con_intTableContactTypes As Integer = 10

    '*********************************************************** Lookup Table ExpenseCategories Constant Definitions
    ''' <summary>
    ''' Defines the Table Index for the "Expense Categories" Table
    ''' </summary>
    ''' <remarks></remarks>
    Public Const G_con_intTableExpenseCategories As Integer = 11

    '*********************************************************** Lookup Table ExpenseTypes Constant Definitions
    ''' <summary>
    ''' Defines the Table Index for the "Expense Types" Table
    ''' </summary>
    ''' <remarks></remarks>
    Public Const G_con_intTableExpenseTypes As Integer = 12

    '*********************************************************** Lookup Table InvoiceTerms Constant Definitions
    ''' <summary>
    ''' Defines the Table Index for the "Invoice Terms" Table
    ''' </summary>
    ''' <remarks></remarks>
    Public Const G_con_intTableInvoiceTerms As Integer = 14

    '*********************************************************** Lookup Table MailingCodes Constant Definitions
    ''' <summary>
    ''' Defines the Table Index for the "Mailing Codes" Table
    ''' </summary>
    ''' <remarks></remarks>
    Public Const G_con_intTableMailingCodes As Integer = 15

    '*********************************************************** Lookup Table PaymentTypes Constant Definitions
    ''' <summary>
    ''' Defines the Table Index for the "Payment Types" Table
    ''' </summary>
    ''' <remarks></remarks>
    Public Const G_con_intTablePaymentTypes As Integer = 16

    '*********************************************************** Lookup Table ProductCategories Constant Definitions
    ''' <summary>
    ''' Defines the Table Index for the "Product Categories" Table
    ''' </summary>
    ''' <remarks></remarks>
    Public Const G_con_intTableProductCategories As Integer = 17

    '*********************************************************** Lookup Table ProductLocations Constant Definitions
    ''' <summary>
    ''' Defines the Table Index for the "Product Locations" Table
    ''' </summary>
    ''' <remarks></remarks>
    Public Const G_con_intTableProductLocations As Integer = 18

    '*********************************************************** Lookup Table ReportModules Constant Definitions
    ''' <summary>
    ''' Defines the Table Index for the "Report Modules" Table
    ''' </summary>
    ''' <remarks></remarks>
    Public Const G_con_intTableReportModules As Integer = 21

    '*********************************************************** Lookup Table ReportTypes Constant Definitions
    ''' <summary>
    ''' Defines the Table Index for the "Report Types" Table
    ''' </summary>
    ''' <remarks></remarks>
    Public Const G_con_intTableReportTypes As Integer = 22

    '*********************************************************** Lookup Table Territories Constant Definitions
    ''' <summary>
    ''' Defines the Table Index for the "Territories" Table
    ''' </summary>
    ''' <remarks></remarks>
    Public Const G_con_intTableTerritories As Integer = 23

    '*********************************************************** Lookup Table Zipcodes Constant Definitions
    ''' <summary>
    ''' Defines the Table Index for the "ZipCodes" Table
    ''' </summary>
    ''' <remarks></remarks>
    Public Const G_con_intTableZipcodes As Integer = 25

    '******************************************************************** G_con_intTableContactCategories - Table Constant Definition
    ''' <summary>
    ''' Defines the Table Index for the "ContactCategories" Table
    ''' </summary>
    ''' <remarks></remarks>
    Public Const G_con_intTableContactCategories As Integer = 26

    '******************************************************************** G_con_intTableContacts - Table Constant Definition
    ''' <summary>
    ''' Defines the Table Index for the "Contacts" Table
    ''' </summary>
    ''' <remarks></remarks>
    Public Const G_con_intTableContacts As Integer = 64

    '******************************************************************** G_con_intTableContactSources - Table Constant Definition
    ''' <summary>
    ''' Defines the Table Index for the "ContactSources" Table
    ''' </summary>
    ''' <remarks></remarks>
    Public Const G_con_intTableContactSources As Integer = 29

    '******************************************************************** G_con_intTableActivities - Table Constant Definition
    ''' <summary>
    ''' Defines the Table Index for the "Activities" Table
    ''' </summary>
    ''' <remarks></remarks>
    Public Const G_con_intTableActivities As Integer = 57

    '******************************************************************** G_con_intTableContactAssociates - Table Constant Definition
    ''' <summary>
    ''' Defines the Table Index for the "ContactAssociate" Table
    ''' </summary>
    ''' <remarks></remarks>
    Public Const G_con_intTableContactAssociates As Integer = 65

    '******************************************************************** G_con_intTableDocuments - Table Constant Definition
    ''' <summary>
    ''' Defines the Table Index for the "Documents" Table
    ''' </summary>
    ''' <remarks></remarks>
    Public Const G_con_intTableDocuments As Integer = 66

    '******************************************************************** G_con_intTableDocumentTypes - Table Constant Definition
    ''' <summary>
    ''' Defines the Table Index for the "DocumentTypes" Table
    ''' </summary>
    ''' <remarks></remarks>
    Public Const G_con_intTableDocumentTypes As Integer = 33

    '******************************************************************** G_con_intTablePayments - Table Constant Definition
    ''' <summary>
    ''' Defines the Table Index for the "Payment" Table
    ''' </summary>
    ''' <remarks></remarks>
    Public Const G_con_intTablePayments As Integer = 61

    '******************************************************************** G_con_intTableActivityDuration - Table Constant Definition
    ''' <summary>
    ''' Defines the Table Index for the "ActivityDuration" Table
    ''' </summary>
    ''' <remarks></remarks>
    Public Const G_con_intTableActivityDuration As Integer = 35

    '******************************************************************** G_con_intTableSelect_Invoice - Table Constant Definition
    ''' <summary>
    ''' Defines the Table Index for the "Search_Invoice" Table
    ''' </summary>
    ''' <remarks></remarks>
    Public Const G_con_intTableSelect_Invoice As Integer = 37

    ''' <summary>
    ''' The search tables take the run 37 to 41: Invoice 37, Report 38, Attachment 39, Associate 40
    ''' and Contact 41. The Table Index values in this module are all distinct but follow neither
    ''' name nor declaration order. Check a new index against the whole list, not just its
    ''' neighbours.
    ''' </summary>
    Public Const G_con_intTableSelect_Report As Integer = 38

    '******************************************************************** G_con_intTableSelect_Attachment - Table Constant Definition
    ''' <summary>
    ''' Defines the Table Index for the "Search_Attachment" Table
    ''' </summary>
    ''' <remarks></remarks>
    Public Const G_con_intTableSelect_Attachment As Integer = 39

    '******************************************************************** G_con_intTableSelect_Associate - Table Constant Definition
    ''' <summary>
    ''' Defines the Table Index for the "Search_Associate" Table
    ''' </summary>
    ''' <remarks></remarks>
    Public Const G_con_intTableSelect_Associate As Integer = 40

    '******************************************************************** G_con_intTableSelect_Contact - Table Constant Definition
    ''' <summary>
    ''' Defines the Table Index for the "Search_Contacts" Table
    ''' </summary>
    ''' <remarks></remarks>
    Public Const G_con_intTableSelect_Contact As Integer = 41

    '******************************************************************** G_con_intTableExpenses - Table Constant Definition
    ''' <summary>
    ''' Defines the Table Index for the "Expenses" Table
    ''' </summary>
    ''' <remarks></remarks>
    Public Const G_con_intTableExpenses As Integer = 59

    '******************************************************************** G_con_intTableOrders - Table Constant Definition
    ''' <summary>
    ''' Defines the Table Index for the "Orders" Table
    ''' </summary>
    ''' <remarks></remarks>
    Public Const G_con_intTableOrders As Integer = 62

    '******************************************************************** G_con_intTableProducts - Table Constant Definition
    ''' <summary>
    ''' Defines the Table Index for the "Products" Table
    ''' </summary>
    ''' <remarks></remarks>
    Public Const G_con_intTableProducts As Integer = 60

    '******************************************************************** G_con_intTableOrdersDetail - Table Constant Definition
    ''' <summary>
    ''' Defines the Table Index for the "OrdersDetail" Table
    ''' </summary>
    ''' <remarks></remarks>
    Public Const G_con_intTableOrdersDetail As Integer = 63

    '******************************************************************** G_con_intTableSelect_ContactsMailMerge - Table Constant Definition
    ''' <summary>
    ''' Defines the Table Index for the "Search_ContactsMailMerge" Table (FormEdit_Letter_MailMerge)
    ''' </summary>
    ''' <remarks></remarks>
    Public Const G_con_intTableSelect_ContactsMailMerge As Integer = 46

    ''' <summary>
    ''' The mail merge search tables are declared as 46, 48 and 47, so Associates is 48 and Invoice
    ''' is 47. The number identifies the table, not the position in this file.
    ''' </summary>
    Public Const G_con_intTableSelect_ContactAssociatesMailMerge As Integer = 48

    ''' <summary>
    ''' 47 lies between the Contacts (46) and Associates (48) mail merge values.
    ''' </summary>
    Public Const G_con_intTableSelect_InvoiceMailMerge As Integer = 47

    '******************************************************************* G_con_intTableLookup_ZipCodes - Table Constant Definition
    ''' <summary>
    ''' Defines the Table Index for the "Lookup_ZipCodes" Table (FormEdit_Lookup_ZipCode)
    ''' </summary>
    ''' <remarks></remarks>
    Public Const g_con_intTableLookup_ZipCodes As Integer = 50

    '******************************************************************** G_con_intTableProjectTrackingCategoryCodes - Table Constant Definition
    ''' <summary>
    ''' Defines the Table Index for the "TableProjectTrackingCategoryCodes" Table
    ''' </summary>
    ''' <remarks></remarks>
    Public Const G_con_intTableProjectTrackingCategoryCodes As Integer = 81

    '******************************************************************** G_con_intTableActivitiesProducts - Table Constant Definition
    ''' <summary>
    ''' Defines the Table Index for the "ActivitiesProducts" Table
    ''' </summary>
    ''' <remarks></remarks>
    Public Const G_con_intTableActivitiesProducts As Integer = 137

    '******************************************************************** G_con_intTableEvents - Table Constant Definition
    ''' <summary>
    ''' Defines the Table Index for the "Activities" Table
    ''' </summary>
    ''' <remarks></remarks>
    Public Const G_con_intTableEvents As Integer = 120

    '******************************************************************** G_con_intTableEventsDetail - Table Constant Definition
    ''' <summary>
    ''' Defines the Table Index for the "ActivitiesDetail" Table
    ''' </summary>
    ''' <remarks></remarks>
    Public Const G_con_intTableEventsDetail As Integer = 121

    '******************************************************************** G_con_intTableSalesOpportunity - Table Constant Definition
    ''' <summary>
    ''' Defines the Table Index for the "Sales Opportunity" Table
    ''' </summary>
    ''' <remarks></remarks>
    Public Const G_con_intTableSalesOpportunity As Integer = 107

    '******************************************************************** G_con_intTableQuotes - Table Constant Definition
    ''' <summary>
    ''' Defines the Table Index for the "Quote" Table
    ''' </summary>
    ''' <remarks></remarks>
    Public Const G_con_intTableQuotes As Integer = 109

    '******************************************************************** G_con_intTableQuotesDetail - Table Constant Definition
    ''' <summary>
    ''' Defines the Table Index for the "Quote Detail" Table
    ''' </summary>
    ''' <remarks></remarks>
    Public Const G_con_intTableQuotesDetail As Integer = 108

    '******************************************************************** G_con_intTableActivityServices - Table Constant Definition
    ''' <summary>
    ''' Defines the Table Index for the "Activity Services" Table
    ''' </summary>
    ''' <remarks></remarks>
    Public Const G_con_intTableActivityServices As Integer = 112

    '******************************************************************** G_con_intTableProjectsAndContracts - Table Constant Definition
    ''' <summary>
    ''' Defines the Table Index for the "Projects & Contracts" Table
    ''' </summary>
    ''' <remarks></remarks>
    Public Const G_con_intTableProjectsAndContracts As Integer = 104

    '******************************************************************** G_con_intTableProjects - Table Constant Definition
    ''' <summary>
    ''' Defines the Table Index for the "Projects" Table
    ''' </summary>
    ''' <remarks></remarks>
    Public Const G_con_intTableProjects As Integer = 142

    '******************************************************************** G_con_intTableProjectResources - Table Constant Definition
    ''' <summary>
    ''' Defines the Table Index for the "Project Resources" Table
    ''' </summary>
    ''' <remarks></remarks>
    Public Const G_con_intTableProjectResources As Integer = 101

    '******************************************************************** G_con_intTableSalesOrders - Table Constant Definition
    ''' <summary>
    ''' Defines the Table Index for the "Sales Order" Table
    ''' </summary>
    ''' <remarks></remarks>
    Public Const G_con_intTableSalesOrders As Integer = 503

    '******************************************************************** G_con_intTableSalesOrdersDetail - Table Constant Definition
    ''' <summary>
    ''' Defines the Table Index for the "Sales Order Details" Table
    ''' </summary>
    ''' <remarks></remarks>
    Public Const G_con_intTableSalesOrdersDetail As Integer = 138

    '******************************************************************** G_con_intTablePurchaseOrders - Table Constant Definition
    ''' <summary>
    ''' Defines the Table Index for the "Purchase Order" Table
    ''' </summary>
    ''' <remarks></remarks>
    Public Const G_con_intTablePurchaseOrders As Integer = 126

    '******************************************************************** G_con_intTablePurchaseOrdersDetail - Table Constant Definition
    ''' <summary>
    ''' Defines the Table Index for the "Purchase Order Details" Table
    ''' </summary>
    ''' <remarks></remarks>
    Public Const G_con_intTablePurchaseOrdersDetail As Integer = 140

    '******************************************************************** G_con_intTableQuoteResources - Table Constant Definition
    ''' <summary>
    ''' Defines the Table Index for the "Quote Resources" Table
    ''' </summary>
    ''' <remarks></remarks>
    Public Const G_con_intTableQuoteResources As Integer = 136

    '******************************************************************** G_con_intTableRelationType - Table Constant Definition
    ''' <summary>
    ''' Defines the Table Index for the "Relation Types" Table
    ''' </summary>
    ''' <remarks></remarks>
    Public Const G_con_intTableRelationType As Integer = 143

    '******************************************************************** G_con_intTableContactRelations - Table Constant Definition
    ''' <summary>
    ''' Defines the Table Index for the "Contact Relations" Table
    ''' </summary>
    ''' <remarks></remarks>
    Public Const G_con_intTableContactRelations As Integer = 502

    '******************************************************************** G_con_intTab_Activities - ========================== Tab Index Constant Definitions ==========================
    ''' <summary>
    ''' Defines the Index for the "SmartForm_Specific" Activities Tab
    ''' </summary>
    ''' <remarks></remarks>
    Public Const G_con_intTab_Activities As Integer = 1

    '******************************************************************** G_con_intTab_Emails - Table Constant Definition
    ''' <summary>
    ''' Defines the Index for the "SmartForm_Specific" Email Tab
    ''' </summary>
    ''' <remarks></remarks>
    Public Const G_con_intTab_Emails As Integer = 15

    '******************************************************************** G_con_intTab_Services - Table Constant Definition
    ''' <summary>
    ''' Defines the Index for the "SmartForm_Specific" Services Tab
    ''' </summary>
    ''' <remarks></remarks>
    Public Const G_con_intTab_Services As Integer = 16

    '******************************************************************** G_con_intTab_Quotes - Table Constant Definition
    ''' <summary>
    ''' Defines the Index for the "SmartForm_Specific" Quotes Tab
    ''' </summary>
    ''' <remarks></remarks>
    Public Const G_con_intTab_Quotes As Integer = 17

    '******************************************************************** G_con_intTab_SalesOpp - Table Constant Definition
    ''' <summary>
    ''' Defines the Index for the "SmartForm_Specific" Sales Opportunity Tab
    ''' </summary>
    ''' <remarks></remarks>
    Public Const G_con_intTab_SalesOpp As Integer = 18

    '******************************************************************** G_con_intTab_Projects - Table Constant Definition
    ''' <summary>
    ''' Defines the Index for the "SmartForm_Specific" Projects Tab
    ''' </summary>
    ''' <remarks></remarks>
    Public Const G_con_intTab_Projects As Integer = 2

    '******************************************************************** G_con_intTab_Attachments - Table Constant Definition
    ''' <summary>
    ''' Defines the Index for the "SmartForm_Specific" Attachments Tab
    ''' </summary>
    ''' <remarks></remarks>
    Public Const G_con_intTab_Attachments As Integer = 6

    '******************************************************************** G_con_intTab_Categories - Table Constant Definition
    ''' <summary>
    ''' Defines the Index for the "SmartForm_Specific" Categories Tab
    ''' </summary>
    ''' <remarks></remarks>
    Public Const G_con_intTab_Categories As Integer = 4

    '******************************************************************** G_con_intTab_UserFields - Table Constant Definition
    ''' <summary>
    ''' Defines the Index for the "SmartForm_Specific" User Fields Tab
    ''' </summary>
    ''' <remarks></remarks>
    Public Const G_con_intTab_UserFields As Integer = 5

    '******************************************************************** G_con_intTab_Additional_Info - Table Constant Definition
    ''' <summary>
    ''' Defines the Index for the "SmartForm_Specific" Additional Info Tab
    ''' </summary>
    ''' <remarks></remarks>
    Public Const G_con_intTab_Additional_Info As Integer = 3

    '******************************************************************** G_con_intTab_Associates - Table Constant Definition
    ''' <summary>
    ''' Defines the Index for the "SmartForm_Specific" Associates Tab
    ''' </summary>
    ''' <remarks></remarks>
    Public Const G_con_intTab_Associates As Integer = 7

    '******************************************************************** G_con_intTab_Notes - Table Constant Definition
    ''' <summary>
    ''' Defines the Index for the "SmartForm_Specific" Notes Tab
    ''' </summary>
    ''' <remarks></remarks>
    Public Const G_con_intTab_Notes As Integer = 8

    '******************************************************************** G_con_intTab_Finances - Table Constant Definition
    ''' <summary>
    ''' Defines the Index for the "SmartForm_Specific" Finances Tab
    ''' </summary>
    ''' <remarks></remarks>
    Public Const G_con_intTab_Finances As Integer = 9

    ''' <summary>
    ''' The SmartForm_Specific tab indexes cover 1 to 18 with no gaps or repeats. Orders through
    ''' Expenses take 10 to 14, and Emails, Services, Quotes and SalesOpp follow at 15 to 18.
    ''' </summary>
    Public Const G_con_intTab_Orders As Integer = 10

    ''' <summary>
    ''' OrdersDetail is 11 in both tab sets.
    ''' </summary>
    Public Const G_con_intTab_OrdersDetail As Integer = 11

    ''' <summary>
    ''' Payments is 12 in both tab sets.
    ''' </summary>
    Public Const G_con_intTab_Payments As Integer = 12

    ''' <summary>
    ''' Products is 13 here but 8 in the G_con_intTabProject set.
    ''' </summary>
    Public Const G_con_intTab_Products As Integer = 13

    ''' <summary>
    ''' Expenses is 14 here but 13 in the G_con_intTabProject set.
    ''' </summary>
    Public Const G_con_intTab_Expenses As Integer = 14

    ''' <summary>
    ''' The G_con_intTabProject set is a second numbering, 1 to 13, for the project screen. Its
    ''' values overlap the SmartForm_Specific set, so a number means something only together with
    ''' the set it came from. For example, 2 is Projects there but Email here, and 6 is Attachments
    ''' there but Notes here.
    ''' </summary>
    Public Const G_con_intTabProject_Activities As Integer = 1

    ''' <summary>
    ''' Email is 2 here but 15 in the SmartForm_Specific set. Passing one screen's constant to the
    ''' other selects a different tab.
    ''' </summary>
    Public Const G_con_intTabProject_Email As Integer = 2

    ''' <summary>
    ''' Services is 3 here but 16 in the SmartForm_Specific set, where 3 is Additional Info.
    ''' </summary>
    Public Const G_con_intTabProject_Services As Integer = 3

    ''' <summary>
    ''' Contacts has no counterpart in the SmartForm_Specific set. There, 4 is Categories.
    ''' </summary>
    Public Const G_con_intTabProject_Contacts As Integer = 4

    ''' <summary>
    ''' Attachments is 5 here and 6 in the SmartForm_Specific set, where 5 is User Fields.
    ''' </summary>
    Public Const G_con_intTabProject_Attachments As Integer = 5

    ''' <summary>
    ''' Notes is 6 here and 8 in the SmartForm_Specific set.
    ''' </summary>
    Public Const G_con_intTabProject_Notes As Integer = 6

    ''' <summary>
    ''' Contract, together with Resources at 9, has no counterpart in the SmartForm_Specific set.
    ''' </summary>
    Public Const G_con_intTabProject_Contract As Integer = 7

    ''' <summary>
    ''' Products is 8 here and 13 in the SmartForm_Specific set.
    ''' </summary>
    Public Const G_con_intTabProject_Products As Integer = 8

    ''' <summary>
    ''' 9 is Resources here and Finances in the SmartForm_Specific set.
    ''' </summary>
    Public Const G_con_intTabProject_Resources As Integer = 9

    ''' <summary>
    ''' Orders, OrdersDetail and Payments keep the same values, 10 to 12, in both tab sets. Products
    ''' and Expenses do not.
    ''' </summary>
    Public Const G_con_intTabProject_Orders As Integer = 10

    ''' <summary>
    ''' 11 in both tab sets.
    ''' </summary>
    Public Const G_con_intTabProject_OrdersDetail As Integer = 11

    ''' <summary>
    ''' 12 in both tab sets.
    ''' </summary>
    Public Const G_con_intTabProject_Payments As Integer = 12

    ''' <summary>
    ''' 13 is the highest project tab index. In the SmartForm_Specific set, 13 is Products and
    ''' Expenses is 14.
    ''' </summary>
    Public Const G_con_intTabProject_Expenses As Integer = 13

    '******************************************************************** G_con_intHelpCalendarDaily - Table Constant Definition
    ''' <summary>
    ''' Defines the Index for the "Help file" Page
    ''' </summary>
    ''' <remarks></remarks>
    Public Const G_con_intHelpCalendarDaily As Integer = 210

    '******************************************************************** G_con_intHelpCalendarMonthly - Table Constant Definition
    ''' <summary>
    ''' The Index for the "FormCalendarMonthView" Page help file
    ''' </summary>
    ''' <remarks></remarks>
    Public Const G_con_intHelpCalendarMonthly As Integer = 220

    '******************************************************************** G_con_intHelpCalendarPlanning - Table Constant Definition
    ''' <summary>
    ''' The Index for the "FormCalendarPlanning" Page help file
    ''' </summary>
    ''' <remarks></remarks>
    Public Const G_con_intHelpCalendarPlanning As Integer = 230

    '******************************************************************** G_con_intHelpCalendarTask - Table Constant Definition
    ''' <summary>
    ''' The Index for the "FormCalendardeskUseTask" Page help file
    ''' </summary>
    ''' <remarks></remarks>
    Public Const G_con_intHelpCalendarTask As Integer = 240

    '******************************************************************** G_con_intHelpImportMain - Table Constant Definition
    ''' <summary>
    ''' Defines the Index for the "FormToolsImport" Page
    ''' </summary>
    ''' <remarks></remarks>
    Public Const G_con_intHelpImportMain As Integer = 740

    '******************************************************************** G_con_intHelpImportSelectFields - Table Constant Definition
    ''' <summary>
    ''' The Index for the "FormToolsImport" Page help file
    ''' </summary>
    ''' <remarks></remarks>
    Public Const G_con_intHelpImportSelectFields As Integer = 750

    '******************************************************************** G_con_intHelpImportDPSMain - Table Constant Definition
    ''' <summary>
    ''' Defines the Index for the "FormToolsImportDPS" Page
    ''' </summary>
    ''' <remarks></remarks>
    Public Const G_con_intHelpImportDPSMain As Integer = 760

    '******************************************************************** G_con_intHelpExportMain - Table Constant Definition
    ''' <summary>
    ''' The Index for the "FormToolsExport" Page help file
    ''' </summary>
    ''' <remarks></remarks>
    Public Const G_con_intHelpExportMain As Integer = 770

    '******************************************************************** G_con_intHelpExportFields - Table Constant Definition
    ''' <summary>
    ''' Defines the Index for the "FormToolsExportFields" Page
    ''' </summary>
    ''' <remarks></remarks>
    Public Const G_con_intHelpExportFields As Integer = 780

    '******************************************************************** G_con_intHelpSelectDirectory - Table Constant Definition
    ''' <summary>
    ''' The Index for the "FormToolsSelectDirectory" Page help file
    ''' </summary>
    ''' <remarks></remarks>
    Public Const G_con_intHelpSelectDirectory As Integer = 790

    '******************************************************************** G_con_intHelpTutorial - Table Constant Definition
    ''' <summary>
    ''' Defines the Index for the "FormSettings" Page
    ''' </summary>
    ''' <remarks></remarks>
    Public Const G_con_intHelpTutorial As Integer = 800

    '******************************************************************** G_con_intHelpConfigMain - Table Constant Definition
    ''' <summary>
    ''' The Index for the "FormSettingsProperties" Page help file
    ''' </summary>
    ''' <remarks></remarks>
    Public Const G_con_intHelpConfigMain As Integer = 1000

    '******************************************************************** G_con_intHelpConfigContacts - Table Constant Definition
    ''' <summary>
    ''' The Index for the "FormSettingsProperties_Contacts" Page help file
    ''' </summary>
    ''' <remarks></remarks>
    Public Const G_con_intHelpConfigContacts As Integer = 1100

    '******************************************************************** G_con_intHelpConfigCalendar - Table Constant Definition
    ''' <summary>
    ''' The Index for the "FormSettingsProperties_Calendar" Page help file
    ''' </summary>
    ''' <remarks></remarks>
    Public Const G_con_intHelpConfigCalendar As Integer = 1200

    '******************************************************************** G_con_intHelpRecurringSetupMain - Table Constant Definition
    ''' <summary>
    ''' Defines the Index for the "FormToolsRecurringSetup" Page
    ''' </summary>
    ''' <remarks></remarks>
    Public Const G_con_intHelpRecurringSetupMain As Integer = 2000

    '******************************************************************** G_con_intHelpOnLineUpdateMain - Table Constant Definition
    ''' <summary>
    ''' Defines the Index for the "FormToolsOnLineUpdate" Page
    ''' </summary>
    ''' <remarks></remarks>
    Public Const G_con_intHelpOnLineUpdateMain As Integer = 2500

    '******************************************************************** G_con_intHelpOnLineUpdateSetup - Table Constant Definition
    ''' <summary>
    ''' The Index for the "FormToolsOnLineUpdateServerSetup" Page help file
    ''' </summary>
    ''' <remarks></remarks>
    Public Const G_con_intHelpOnLineUpdateSetup As Integer = 2600

    '******************************************************************** G_con_intHelpNotesEditPrint - Table Constant Definition
    ''' <summary>
    ''' Defines the Index for the "FormNoteEditor" Page
    ''' </summary>
    ''' <remarks></remarks>
    Public Const G_con_intHelpNotesEditPrint As Integer = 2700

    '******************************************************************** G_con_intHelpZipDupCityLookup - Table Constant Definition
    ''' <summary>
    ''' Defines the Index for the "FormEditZipDupCity" Page
    ''' </summary>
    ''' <remarks></remarks>
    Public Const G_con_intHelpZipDupCityLookup As Integer = 2800

    '******************************************************************** G_con_intHelpEditorMain - Table Constant Definition
    ''' <summary>
    ''' The Index for the "Editor Main" Page
    ''' </summary>
    ''' <remarks></remarks>
    Public Const G_con_intHelpEditorMain As Integer = 3000

    '******************************************************************** G_con_intHelpEditorMailMerge - Table Constant Definition
    ''' <summary>
    ''' Defines the Index for the "FormEdit_Letter_MailMerge" Page
    ''' </summary>
    ''' <remarks></remarks>
    Public Const G_con_intHelpEditorMailMerge As Integer = 3500

    '******************************************************************** G_con_intHelpTimeBillingMain - Table Constant Definition
    ''' <summary>
    ''' Defines the Index for the "FormTimeBilling" Page
    ''' </summary>
    ''' <remarks></remarks>
    Public Const G_con_intHelpTimeBillingMain As Integer = 4000

    '******************************************************************** G_con_intHelpReportsMain - Table Constant Definition
    ''' <summary>
    ''' The Index for the "FormReportsMain" Page
    ''' </summary>
    ''' <remarks></remarks>
    Public Const G_con_intHelpReportsMain As Integer = 5000

    '******************************************************************** G_con_intHelpSWQueryBuilder - Table Constant Definition
    ''' <summary>
    ''' Defines the Index for the "FormSWQueryBuilder" Page
    ''' </summary>
    ''' <remarks></remarks>
    Public Const G_con_intHelpSWQueryBuilder As Integer = 7000

    '******************************************************************** G_con_intHelpSWSearchStandard - Table Constant Definition
    ''' <summary>
    ''' The Index for the "FormSWSearchStandard" Page help file
    ''' </summary>
    ''' <remarks></remarks>
    Public Const G_con_intHelpSWSearchStandard As Integer = 7100

    '******************************************************************** G_con_intHelpSWSearchAdvanced - Table Constant Definition
    ''' <summary>
    ''' The Index for the "FormSWSearchAdvanced" Page help file
    ''' </summary>
    ''' <remarks></remarks>
    Public Const G_con_intHelpSWSearchAdvanced As Integer = 7200

    '******************************************************************** G_con_intHelpSWLookupField - Table Constant Definition
    ''' <summary>
    ''' Defines the Index for the "FormSWLookupField" Page
    ''' </summary>
    ''' <remarks></remarks>
    Public Const G_con_intHelpSWLookupField As Integer = 7300

    '******************************************************************** G_con_intHelpSWMergeCode - Table Constant Definition
    ''' <summary>
    ''' The Index for the "FormSWMergeCodeOverview" Page help file
    ''' </summary>
    ''' <remarks></remarks>
    Public Const G_con_intHelpSWMergeCode As Integer = 7400

    '******************************************************************** G_con_intHelpSecurityTree - Table Constant Definition
    ''' <summary>
    ''' Defines the Index for the "FormSettingsPropertiesSecurityTree" Page
    ''' </summary>
    ''' <remarks></remarks>
    Public Const G_con_intHelpSecurityTree As Integer = 8000

    '******************************************************************** G_con_intHelpSecurityGroupUsers - Table Constant Definition
    ''' <summary>
    ''' Defines the Index for the FormSettingsPropertiesSecurityGroupsUsers Page
    ''' </summary>
    ''' <remarks></remarks>
    Public Const G_con_intHelpSecurityGroupUsers As Integer = 8010

    '******************************************************************** G_con_intHelpSecurityLogin - Table Constant Definition
    ''' <summary>
    ''' Defines the Index for the FormSettingsSecurityLogin Page
    ''' </summary>
    ''' <remarks></remarks>
    Public Const G_con_intHelpSecurityLogin As Integer = 8020

    '******************************************************************** G_con_intHelpConvertPhoneNumbers - Table Constant Definition
    ''' <summary>
    ''' Defines the Index for the FormSettingsConvertPhoneNumbers Page
    ''' </summary>
    ''' <remarks></remarks>
    Public Const G_con_intHelpConvertPhoneNumbers As Integer = 8100

    '******************************************************************** G_con_intHelpCalculateElapsedTime - Table Constant Definition
    ''' <summary>
    ''' Defines the Index for the FormSettingsCalculateElapsedTime Page
    ''' </summary>
    ''' <remarks></remarks>
    Public Const G_con_intHelpCalculateElapsedTime As Integer = 8200

    '******************************************************************** G_con_intHelpProductActivation - Table Constant Definition
    ''' <summary>
    ''' Defines the Index for the FormProductActivation Page
    ''' </summary>
    ''' <remarks></remarks>
    Public Const G_con_intHelpProductActivation As Integer = 9000

    '******************************************************************** G_con_intHelpProductUpdate - Table Constant Definition
    ''' <summary>
    ''' Defines the Index for the FormProductUpdate Page
    ''' </summary>
    ''' <remarks></remarks>
    Public Const G_con_intHelpProductUpdate As Integer = 9100

    '******************************************************************** G_con_intHelpTechnicalSupport - Table Constant Definition
    ''' <summary>
    ''' Defines the Index for the FormProductTechnicalSupport Page
    ''' </summary>
    ''' <remarks></remarks>
    Public Const G_con_intHelpTechnicalSupport As Integer = 9999

    ''' <summary>
    ''' Reports whether the current licence covers a feature named by a short code. Only two codes
    ''' are checked: OPT needs the Options Pack flag on Sys, and PRO needs a licence type of EVL,
    ''' PRO, ENT, FSM or BUS. Every other code returns True without reading Sys, so a misspelled or
    ''' new code grants the feature rather than refusing it. Sys is read only for OPT and PRO, so
    ''' passing Nothing with either of those codes raises a NullReferenceException. For example, a
    ''' BUS licence without the Options Pack gets True for PRO and False for OPT.
    ''' </summary>
    Public Function IsModuleInstalled(ByRef Sys As CommonSystem.clsSystem, ByVal V_strModuleName As String, Optional ByVal V_blnShowErrorMessage As Boolean = True) As Boolean
        Dim blnAllGood As Boolean = True
        Dim strErrorText As String = "The Required Feature is not Activated/Registered on this computer."

        ' There is no Case Else, so a new gated feature needs its own Case here. Without one it is
        ' always reported as installed.
        Select Case V_strModuleName
            ' OPT depends only on the Options Pack flag and not on the licence type, so even a PRO
            ' or ENT licence is refused when the flag is False.
            Case "OPT"
                If Sys.LIC_OptionsPack = False Then
                    blnAllGood = False
                    strErrorText = "The Results Options Pack is required for this Feature."
                End If
            Case "PRO"
                ' This lists the allowed type codes. Any other code fails until it is added here,
                ' including one introduced in licensing later. EVL is in the list, so an
                ' evaluation licence reaches PRO features.
                If Sys.LIC_TypeCode <> "EVL" AndAlso _
                   Sys.LIC_TypeCode <> "PRO" AndAlso _
                   Sys.LIC_TypeCode <> "ENT" AndAlso _
                   Sys.LIC_TypeCode <> "FSM" AndAlso _
                   Sys.LIC_TypeCode <> "BUS" Then
                    blnAllGood = False
                    strErrorText = "The Results Business Suite Edition is required for this Feature."
                End If
        End Select

        If blnAllGood = False And V_blnShowErrorMessage = True Then

        End If

        ' True is the starting value, so the result is False only when one of the two Case
        ' branches above cleared it.
        Return blnAllGood
    End Function

End Module
