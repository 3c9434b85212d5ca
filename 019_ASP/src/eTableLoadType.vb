' How a contacts table is loaded; the contacts center reads its record restrictions for a find (search).
' 41 is one of the contacts numbers that every case list in SecurityHTML's record restrictions holds.
Public Enum eTableLoadType
    Finds = 41
End Enum
