''' <summary>
''' Holds one field name and its untyped value for DefFields.
''' </summary>
Public Class Field
    Public FieldName As String
    Public Value As Object
    Public Sub New()
    End Sub
End Class
