''' <summary>
''' A list entry that shows Text and carries Value (a row ID or a code).
''' </summary>
Public Class clsListBoxItem
    Public Text As String = ""
    Public Value As Object

    Public Overrides Function ToString() As String
        Return Text
    End Function
End Class
