''' <summary>
''' Holds one untyped public value, which starts as Nothing.
''' </summary>
Public Class clsPicture
    Public Value = Nothing
End Class
