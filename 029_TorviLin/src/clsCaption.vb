''' <summary>
''' Holds a single string in a mutable public field.
''' </summary>
Public Class clsCaption
    Public Value As String
End Class
