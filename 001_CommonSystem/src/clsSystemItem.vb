' One named configuration entry; Name serves as its collection key.
Imports Microsoft.VisualBasic
Public Class clsSystemItem

    Public Value As String
    Public Name As String
End Class
