''' <summary>
''' Holds one untyped value, Nothing until it is assigned.
''' </summary>
Public Class clsPicture
    Public Value As Object = Nothing
End Class
