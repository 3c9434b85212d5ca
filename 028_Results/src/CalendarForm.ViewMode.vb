Partial Public Class CalendarForm
    ''' <summary>
    ''' The schedule view that SetView switches to.
    ''' </summary>
    Public Enum ViewMode
        Day
        Week
        Month
        Planning
        Tasks
    End Enum
End Class
