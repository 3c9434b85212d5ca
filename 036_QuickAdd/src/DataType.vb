''' <summary>What AddToResults adds, as the site's ResultsQuickAdd service reads iType.</summary>
Public Enum DataType
    Email = 0
    Calendar = 1
    Address = 2
End Enum
