' Table numbers that the home page's menu links (CustomMenusNew) open and restrict, beside 061's Tables.vb.
' Taken from the links' own numbers (Results.aspx?TableNumber=…) and the web.config table keys; Suppliers,
' System_Files and Project_WorkTypes are shown nowhere, so their numbers are chosen.
Public Enum RecordRestriction
    rstRestrictContacts = 64
    rstRestrictInvoices = 62
    rstRestrictContactPayments = 61
    rstRestrictProducts = 60
    rstRestrictExpenses = 59
    rstRestrictServicecalls = 112
    rstRestrictArticles = 14
    rstRestrictSupplierPrices = 15
    rstRestrictKits = 16
    rstRestrictListings = 17
    rstRestrictSalutations = 18
End Enum

Public Enum ResTable
    Activity_Calls = 57
    Suppliers = 6
    System_Files = 77
    Project_WorkTypes = 81
End Enum
