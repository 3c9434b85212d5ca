''' <summary>
''' The value that stands for "no date" where a Date parameter can't be Nothing (LoadActivityRecord's start date).
''' </summary>
Public Class NullSafeValues
    Public Const Date_DefaultNull As Date = #12:00:00 AM#
End Class
