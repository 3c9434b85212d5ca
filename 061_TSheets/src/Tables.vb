' Table numbers of the web screens (the numbers that Lib_SW_Results.23, SecurityHTML.GetRecordRestrictions and
' Results.aspx use: 57 Activities, 64 Contacts, 65 Associates, 66 Documents, 62/63 Invoices ...), security node
' numbers (Results.aspx's ValidUser per table) and the field names of the screens.
Public Enum TblNum
    Contacts = 64
    Associates = 65
    ContactAssociates = 65
    Emails = 57
    EmailsArchive = 58
    Projects = 66
    OrdersHeader = 62
    OrdersDetail = 63
    InvoiceDetails = 74
    PaymentsHeader = 61
    QuotesHeaders = 109
    QuotesDetails = 108
    Users = 72
    Groups = 1
    Places = 142
    Plays = 107
    Products = 60
    POHeader = 126
    PODetail = 140
    SalesOrderHeaders = 503
    SalesOrderDetails = 138
End Enum

Public Enum CmTab
    Activities = 57
    ActivitiesProducts = 74
    Associates = 65
    Contacts = 64
    Documents = 66
    Invoices = 62
    Projects = 142
    ServiceOrders = 112
End Enum

Public Enum CmWin
    wSWContacts = 0
End Enum

Public Enum SW_HOOKS
    Activities = 57
    Contacts = 64
    ContactAssociates = 65
    Payments = 61
End Enum

' Read as tabToUse.X.ToString, so these are numbers, not enum members.
Public Class tabToUse
    Public Const Activity As Integer = 57
    Public Const Contacts As Integer = 64
    Public Const Expenses As Integer = 59
    Public Const Orders As Integer = 62
    Public Const Payments As Integer = 61
    Public Const Products As Integer = 60
    Public Const Projects As Integer = 142
    Public Const PurchaseOrders As Integer = 126
    Public Const Quotes As Integer = 109
    Public Const ProjectProfile As Integer = 107
    Public Const SalesOrders As Integer = 503
    Public Const LiteActivities As Integer = 112
End Class

Namespace Results
    Public Enum Tables
        ACTIVITIES = 57
        CONTACTS_TODO = 112
        ATTACHMENTS = 66
        CONTACTS = 64
        CONTACTS_ASSOCIATES = 65
        CONTACTS_JOURNAL = 113
        EXPENSES = 59
        PAYMENTS = 61
        PRODUCTS = 60
        SUPPLIER_PRODUCTS = 115
        PROJECTS = 142
        PROJECT_TRACKING = 114
        PURCHASES_ORDERS = 126
        PURCHASES_ORDERS_DETAILS = 140
        RESULTS_PRODUCTS_BY_USER = 74
        SALES_OPPORTUNITIES = 107
        SALES_ORDERS = 62
        SALES_ORDERS_DETAILS = 63
        SALES_ORDERS_INFINITY = 503
        SALES_QUOTES = 109
        SALES_QUOTES_DETAILS = 108
        XCONTACT_RELATIONS = 502
        XFILE_SECURITY_BY_USER = 72
        CONTACTCATEGORIES = 9 ' Results_ContactCategories, as ResultsMobileAdd/ResultsMobileUpdate number it
    End Enum
End Namespace

Public Module TableConstants
    ' The script function that the screens' buttons open their links with: (url[, target[, features]]).
    Public Const RTWin_Extension As String = "window.open"
    Public Const sqlApostrophe As String = "'"
    Public Const sqlApostropheDouble As String = "''"
    Public Function SQLNum(ByVal v_varValue As Object) As Double
        Return Utility.NC(v_varValue)
    End Function
    Public Const CFR_CONTACTS As Integer = 64
    Public Const CFR_CONTACT_ASSOCIATES As Integer = 65
    Public Const DB_CALENDAR As Integer = 57
    Public Const DB_INVOICE As Integer = 62
    Public Const DB_PROJECT As Integer = 142
    Public Const DB_PROJECTPLUS As Integer = 107
    Public Const DB_PROGRAM As Integer = 116
    Public Const FEATUREID_INVOICES As Integer = 410
    Public Const FEATUREID_INVOICEPAYMENTS As Integer = 440
    Public Const FEATUREID_INVOICEPRODUCTS As Integer = 450
    Public Const FEATUREID_PROJECTPRODUCTS As Integer = 450
    Public Const FEATUREID_EXPENSES As Integer = 460
    Public Const FEATUREID_INVOICEACTIVITY As Integer = 1043
    Public Const FEATUREID_INV_ATT As Integer = 1020
    Public Const FEATUREID_PROGRAM_ATT As Integer = 1020
End Module

Public Class ContactsFields
    Public Const ContactID As String = "ContactID"
End Class
Public Class ExpensesFields
    Public Const ExpenseID As String = "ExpenseID"
End Class
Public Class OrdersDetailFields
    Public Const InvoiceID As String = "InvoiceID"
    Public Const ShipVia As String = "ShipVia"
End Class
Public Class PaymentsFields
    Public Const PaymentID As String = "PaymentID"
End Class
Public Class ProductsFields
    Public Const ProductCode As String = "ProductCode"
End Class
Public Class ProductsDetailFields
    Public Const UnitPrice As String = "UnitPrice"
End Class
Public Class ProjectsFields
    Public Const Code As String = "Code"
End Class
Public Class PurchaseOrdersFields
    Public Const PurchaseOrderID As String = "PurchaseOrderID"
End Class
Public Class QuotesFields
    Public Const QuoteID As String = "QuoteID"
End Class
Public Class SalesOrdersFields
    Public Const SalesOrderID As String = "SalesOrderID"
    Public Const ShipVia As String = "ShipVia"
End Class

Public Class SwFieldType
    Public Const swcharacter As String = "S"
End Class

' The first argument of Utility.SQLDate (pACCESS, pORACLE, pSQLSERVER).
Public Enum DateFormatEnum
    Access = 0
    Oracle = 1
    Standard = 2
End Enum

Public Module ArraysetExtensions
    ' Called on a new Arrayset before it is opened; a new Arrayset is already empty.
    <System.Runtime.CompilerServices.Extension()>
    Public Sub CreateArraySet(ByVal r_arsArraySet As CommonDBLayer.Arrayset)
    End Sub
End Module
