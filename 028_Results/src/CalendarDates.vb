''' <summary>
''' Holds one date together with a flag for whether it is loaded.
''' </summary>
Class CalendarDates
    Public CalendarDate As Date
    Public CalendarLoaded As Boolean
End Class
