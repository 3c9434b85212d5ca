''' <summary>
''' Holds a single Boolean in a mutable public field.
''' </summary>
Public Class clsBoolean
    Public Value As Boolean
End Class
