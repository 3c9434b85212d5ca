' Holds shared, process-wide state for a publish/subscribe DataModified event and for mapping
' names to ResultsDataModels values. Init must run before any other member, because it creates the
' subscriber list, the model-name list and the lookup cache that every other member reads.
' RaiseDataModified calls the subscribers one after another on the caller's thread.
' GetModelFromName resolves a name through fixed aliases, then the cache, then a
' closest-edit-distance search over the enum names, and it caches each searched answer.
Imports MinimumEditDistance
Public Class EventController
    'This point is a global point for distributing events that happen in the Results Software to other parts that may be interested in it.

    Public Delegate Sub DataModifiedHandler(ByVal args As IDataModifiedArgs)

    'Subscribers to and requested models for the DataModified event
    Private Shared _subscribers As List(Of DataModifiedHandler)
    ''' <summary>
    ''' Pairs each enum member's lowercase name with its value, in the order GetEnumValues returns
    ''' them; Init fills it and nothing else changes it.
    ''' </summary>
    Private Shared _models As List(Of Tuple(Of String, ResultsDataModels))
    ''' <summary>
    ''' Starts empty and gains one entry for every name that GetModelFromName has to search for.
    ''' </summary>
    Private Shared _lookup As Dictionary(Of String, ResultsDataModels)

    Public Shared Sub Init()
        _subscribers = New List(Of DataModifiedHandler)(25)
        _models = New List(Of Tuple(Of String, ResultsDataModels))(25)
        _lookup = New Dictionary(Of String, ResultsDataModels)(25)

        For Each value As ResultsDataModels In GetType(ResultsDataModels).GetEnumValues()
            _models.Add(New Tuple(Of String, ResultsDataModels)([Enum].GetName(GetType(ResultsDataModels), value).ToLower(), value))
        Next
    End Sub

    Public Shared Sub SubscribeToDataModified(ByVal callback As DataModifiedHandler)
        _subscribers.Add(callback)
    End Sub

    Public Shared Sub UnsubscribeFromDataModified(ByVal callback As DataModifiedHandler)
        ' List.Remove drops only the first equal delegate, so a callback that was subscribed twice
        ' stays subscribed once.
        _subscribers.Remove(callback)
    End Sub

    Public Shared Sub RaiseDataModified(ByVal args As IDataModifiedArgs)

        ' An exception from a handler leaves this loop, and later handlers are not called for that
        ' event.
        For Each cb In _subscribers
            Call cb(args)
        Next
    End Sub

    Public Shared Function GetModelFromName(ByVal name As String) As ResultsDataModels
        Dim n As String = name.ToLower()

        Dim model As ResultsDataModels = ResultsDataModels.Unknown
        ' The comparison below is strict, so on a tie the earlier enum member in _models is kept.
        Dim score As Integer = 10000

        'Special cases
        Select Case n
            ' Aliases are rewritten before the cache check and are cached under the rewritten
            ' text, e.g. "associate" becomes "contactassociate", one letter short of the lowercase
            ' enum name "contactassociates".
            Case "associate"
                n = "contactassociate"

            ' "sales-opp" becomes "salesopportunities", which equals the lowercase name of
            ' SalesOpportunities exactly.
            Case "sales-opp"
                n = "salesopportunities"

            Case "service-order"
                n = "serviceorders"
        End Select

        'Try find it in a lookup
        If _lookup.TryGetValue(n, model) Then
            ' Cache keys are the lowercased, alias-rewritten names, so "Sales-Opp" and "sales-opp"
            ' share one entry.
            Return model
        End If

        'Pick the best result based off of edit distance (not necessarily the correct response)
        For Each t In _models
            ' Every enum name is scored, Unknown included, so Unknown can itself be the closest
            ' match.
            Dim d = Levenshtein.CalculateDistance(t.Item1, n, 1)
            If d < score Then
                score = d
                model = t.Item2
            End If
        Next

        'Extend the lookup
        _lookup.Add(n, model)

        ' Even a poor match is stored under n before this return, so later calls give it straight
        ' from the cache without searching.
        Return model
    End Function

    ''' <summary>
    ''' Several models share an endpoint, e.g. ServiceOrders gives "activities" and
    ''' SalesOpportunities gives "projects", and any model not listed, Unknown included, gives
    ''' "contacts".
    ''' </summary>
    Public Shared Function GetEndpointNameFromModel(ByVal model As ResultsDataModels) As String
        Select Case model
            Case ResultsDataModels.Contacts
                Return "contacts"
            Case ResultsDataModels.ContactAssociates
                Return "contactassociates"
            Case ResultsDataModels.Activities
                Return "activities"
            Case ResultsDataModels.ServiceOrders
                Return "activities"
            Case ResultsDataModels.ServiceOrdersDetail
                Return "ordersdetail"
            Case ResultsDataModels.Payments
                Return "payments"
            Case ResultsDataModels.QuotesDetail
                Return "quotesdetail"
            Case ResultsDataModels.Quotes
                Return "quotes"
            Case ResultsDataModels.SalesOrdersDetail
                Return "salesordersdetail"
            Case ResultsDataModels.SalesOrders
                Return "salesorders"
            Case ResultsDataModels.PurchaseOrdersDetail
                Return "purchaseordersdetail"
            Case ResultsDataModels.PurchaseOrders
                Return "purchaseorders"
            Case ResultsDataModels.SalesOpportunities
                Return "projects"
            Case ResultsDataModels.Invoices
                Return "orders"
            Case ResultsDataModels.InvoicesDetail
                Return "ordersdetail"
            Case ResultsDataModels.Projects
                Return "projects"
            Case Else
                Return "contacts"
        End Select

    End Function

    Public Shared Function GetModelFromRENVARELType(ByVal renvarel As RENVAREL.RENVARELType) As ResultsDataModels
        ' Only Activities and Contacts map; every other RENVAREL type gives Unknown.
        Select Case renvarel
            Case Results.RENVAREL.RENVARELType.Activities
                Return ResultsDataModels.Activities
            Case Results.RENVAREL.RENVARELType.Contacts
                Return ResultsDataModels.Contacts
            Case Else
                Return ResultsDataModels.Unknown
        End Select
    End Function
End Class
