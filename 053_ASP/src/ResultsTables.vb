' The sales-opportunities center's table and security node. Opportunities are Results_Projects rows
' (IsOpportunity = 'Y', table 107, web.config SaleOpportunities), so the list takes the projects' node 1067.
Public Enum ResultsTables
    Sales = 107
End Enum

Public Enum ResultsPermissions
    SaleOpportunitiesList = 1067
End Enum
