''' <summary>
''' The record kinds that EventController names in its DataModified messages. Unknown is the
''' fallback for a name or RENVAREL type that matches none of them.
''' </summary>
Public Enum ResultsDataModels
    Unknown
    Contacts
    ContactAssociates
    Activities
    ServiceOrders
    ServiceOrdersDetail
    Payments
    Quotes
    QuotesDetail
    SalesOrders
    SalesOrdersDetail
    PurchaseOrders
    PurchaseOrdersDetail
    SalesOpportunities
    Invoices
    InvoicesDetail
    Projects
End Enum

''' <summary>
''' What a DataModified subscriber is told: who changed the data and the model's endpoint name.
''' </summary>
Public Interface IDataModifiedArgs
    ReadOnly Property Sender As Object
    ReadOnly Property Model As String
End Interface
